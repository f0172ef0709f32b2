''' <summary>
''' An object read from the XML that CimeraXMLSerializer writes: an element whose child elements
''' hold its values by name. Text is read exactly as stored (white space kept).
''' </summary>
Public Class XMLSerializedObject

    Friend ReadOnly Element As XmlElement

    Public Sub New(ByVal rstrXML As String)
        Dim lzDoc As New XmlDocument With {.PreserveWhitespace = True}
        lzDoc.LoadXml(rstrXML)
        Element = lzDoc.DocumentElement
    End Sub

    Friend Sub New(ByVal rzElement As XmlElement)
        Element = rzElement
    End Sub

    ''' <summary>
    ''' The text of the child element named rstrName; rstrDefault (Nothing unless given) when there
    ''' is none.
    ''' </summary>
    Public Function GetValue(ByVal rstrName As String, Optional ByVal rstrDefault As String = Nothing) As String
        Dim lzChild = Element(rstrName)
        Return If(lzChild Is Nothing, rstrDefault, lzChild.InnerText)
    End Function

    ''' <summary>
    ''' The child element named rstrName (a list or collection), or Nothing when there is none.
    ''' </summary>
    Public Function GetSerializedObject(ByVal rstrName As String) As XMLSerializedObject
        Dim lzChild = Element(rstrName)
        Return If(lzChild Is Nothing, Nothing, New XMLSerializedObject(lzChild))
    End Function

    Public Function Exists(ByVal rstrName As String) As Boolean
        Return Element(rstrName) IsNot Nothing
    End Function

    Friend ReadOnly Property Children As IEnumerable(Of XmlElement)
        Get
            Return Element.ChildNodes.OfType(Of XmlElement)()
        End Get
    End Property

End Class

''' <summary>
''' Writes metadata objects as XML: an object is an element named after its type holding one child
''' element per value. All nodes are made by the serializer's own document.
''' </summary>
Public Class CimeraXMLSerializer

    Private ReadOnly mzDoc As New XmlDocument

    ''' <summary>
    ''' rzBase is the node of a base class; the metadata objects have none and pass Nothing.
    ''' </summary>
    Public Function CreateObjectNode(ByVal rstrTypeName As String, ByVal rzBase As XmlNode, ByVal rzNodes As XmlNode()) As XmlNode
        Dim lzNode = mzDoc.CreateElement(rstrTypeName)
        For Each lzChild In rzNodes
            lzNode.AppendChild(lzChild)
        Next
        Return lzNode
    End Function

    ''' <summary>
    ''' A list or collection becomes an element holding its items; any other value an element
    ''' holding its text (True/False, enums as their number).
    ''' </summary>
    Public Function CreateNode(ByVal rstrName As String, ByVal rzValue As Object) As XmlNode
        Dim lzNode = mzDoc.CreateElement(rstrName)
        If TypeOf rzValue Is IMetadataSerializable Then
            For Each lzChild In DirectCast(rzValue, IMetadataSerializable).XMLContent(Me)
                lzNode.AppendChild(mzDoc.ImportNode(lzChild, True))
            Next
        Else
            lzNode.InnerText = SerializedObject.ValueText(rzValue)
        End If
        Return lzNode
    End Function

End Class
