''' <summary>
''' The items of a metadata collection (fields, rules, sections...), each kept as the XML element it
''' was read as, so that whatever an item holds is written back unchanged in both forms: in XML the
''' items are the collection element's children, in the delimited form each item's XML text is one
''' value.
''' </summary>
Public MustInherit Class MetadataElementList
    Implements IMetadataSerializable

    Friend ReadOnly mzElements As New List(Of XmlElement)

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        For liIndex = 0 To rzSO.Count - 1
            mzElements.Add(New XMLSerializedObject(rzSO.GetString(liIndex)).Element)
        Next
    End Sub

    Protected Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        mzElements.AddRange(rzXMLSerializedObject.Children)
    End Sub

    Protected Sub AddElements(ByVal rzList As MetadataElementList)
        mzElements.AddRange(rzList.mzElements)
    End Sub

    Friend Function SerializeObject() As SerializedObject Implements IMetadataSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mzElements.Select(Function(e) e.OuterXml).ToArray)
    End Function

    Friend Function XMLContent(ByVal rzXMLSerializer As CimeraXMLSerializer) As IEnumerable(Of XmlNode) Implements IMetadataSerializable.XMLContent
        Return mzElements
    End Function

End Class

''' <summary>
''' A list of object IDs; in XML each is a Key element.
''' </summary>
Public Class KeyList
    Inherits List(Of String)
    Implements IMetadataSerializable

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For liIndex = 0 To rzSO.Count - 1
            Add(rzSO.GetString(liIndex))
        Next
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        AddRange(rzXMLSerializedObject.Children.Select(Function(e) e.InnerText))
    End Sub

    Friend Function SerializeObject() As SerializedObject Implements IMetadataSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ToArray)
    End Function

    Friend Function XMLContent(ByVal rzXMLSerializer As CimeraXMLSerializer) As IEnumerable(Of XmlNode) Implements IMetadataSerializable.XMLContent
        Return Me.Select(Function(k) rzXMLSerializer.CreateNode("Key", k))
    End Function

End Class

''' <summary>
''' A field definition: its object ID (ObjID) and name (Name) among whatever else it holds.
''' </summary>
Public Class FieldDef

    Public Enum FieldFormat
        UNKNOWN
        TEXT
        [BOOLEAN]
        ATTACH
    End Enum

    Friend ReadOnly Element As XmlElement

    Friend Sub New(ByVal rzElement As XmlElement)
        Element = rzElement
    End Sub

    Public ReadOnly Property ID As String
        Get
            Return Element("ObjID")?.InnerText
        End Get
    End Property

    Friend ReadOnly Property Name As String
        Get
            Return Element("Name")?.InnerText
        End Get
    End Property

    ''' <summary>
    ''' The format is the letter after "FLD:" in the field's object ID: T text, B boolean (as the
    ''' 4.0.0 upgrade reads FLD:B), A attachment. Any other ID gives UNKNOWN.
    ''' </summary>
    Public Shared Function GetFieldFormat(ByVal rstrFieldObjectID As String) As FieldFormat
        Select Case If(rstrFieldObjectID.StartsWith("FLD:"), Mid(rstrFieldObjectID, 5, 1), "")
            Case "T" : Return FieldFormat.TEXT
            Case "B" : Return FieldFormat.BOOLEAN
            Case "A" : Return FieldFormat.ATTACH
            Case Else : Return FieldFormat.UNKNOWN
        End Select
    End Function

End Class

Public Class FieldDefCollection
    Inherits MetadataElementList

    Friend Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

    ''' <summary>The fields of both collections, rzFirst's first.</summary>
    Public Sub New(ByVal rzFirst As FieldDefCollection, ByVal rzSecond As FieldDefCollection)
        Add(rzFirst)
        Add(rzSecond)
    End Sub

    Public Sub Add(ByVal rzFields As FieldDefCollection)
        AddElements(rzFields)
    End Sub

    Public Iterator Function GetEnumerator() As IEnumerator(Of FieldDef)
        For Each lzElement In mzElements
            Yield New FieldDef(lzElement)
        Next
    End Function

End Class

''' <summary>
''' The rule of one field: the field's object ID (FieldObjID) among whatever else it holds.
''' </summary>
Public Class FieldRule

    Friend ReadOnly Element As XmlElement

    Friend Sub New(ByVal rzElement As XmlElement)
        Element = rzElement
    End Sub

    Public ReadOnly Property ID As String
        Get
            Return Element("FieldObjID")?.InnerText
        End Get
    End Property

    ''' <summary>A rule that names its field and sets nothing else.</summary>
    Public Shared Function NewSkeleton(ByVal rstrFieldID As String) As FieldRule
        Dim lzDoc As New XmlDocument
        Dim lzRule = lzDoc.CreateElement("FieldRule")
        lzRule.AppendChild(lzDoc.CreateElement("FieldObjID")).InnerText = rstrFieldID
        Return New FieldRule(lzRule)
    End Function

End Class

Public Class FieldRuleCollection
    Inherits MetadataElementList

    Friend Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

    Public Function Exists(ByVal rstrFieldID As String) As Boolean
        For Each lzRule In Me
            If lzRule.ID = rstrFieldID Then Return True
        Next
        Return False
    End Function

    Public Sub Add(ByVal rzRule As FieldRule)
        mzElements.Add(rzRule.Element)
    End Sub

    Public Iterator Function GetEnumerator() As IEnumerator(Of FieldRule)
        For Each lzElement In mzElements
            Yield New FieldRule(lzElement)
        Next
    End Function

End Class

Public Class FormSectionCollection
    Inherits MetadataElementList

    Friend Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

    Public Sub Add(ByVal rzSections As FormSectionCollection)
        AddElements(rzSections)
    End Sub

End Class

Public Class FormDisplayItemCollection
    Inherits MetadataElementList

    Friend Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

    Public Sub Add(ByVal rzDisplayItems As FormDisplayItemCollection)
        AddElements(rzDisplayItems)
    End Sub

End Class

Public Class ReasonRuleCollection
    Inherits MetadataElementList

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

End Class

''' <summary>
''' The thresholds of an item type, kept as the elements they were read as; New() has none.
''' </summary>
Public Class ItemThresholds
    Inherits MetadataElementList

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
        MyBase.New(rzXMLSerializedObject)
    End Sub

End Class
