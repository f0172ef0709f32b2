''' <summary>
''' What SerializedObject and CimeraXMLSerializer nest inside an object: its lists and collections,
''' each writing its own content.
''' </summary>
Friend Interface IMetadataSerializable
    Function SerializeObject() As SerializedObject
    Function XMLContent(ByVal rzXMLSerializer As CimeraXMLSerializer) As IEnumerable(Of XmlNode)
End Interface

''' <summary>
''' An object kept in one string: its type name and its values, joined by "|". Within a part "\" is
''' stored as "\e" and "|" as "\p", so a value may hold another object's text (its lists and
''' collections nest this way, to any depth) and every level reads back unchanged. Values are read
''' back by position.
''' </summary>
Public Class SerializedObject

    Private Const SEPARATOR As Char = "|"c
    ' Part 0 is the type name, part n+1 value n; all as stored (escaped).
    Private ReadOnly mstrParts As String()

    ''' <summary>
    ''' rzBase is the part of a base class; the metadata objects have none and pass Nothing.
    ''' Booleans are written as True/False, enums as their number, lists and collections as their
    ''' own serialized text, Nothing as "".
    ''' </summary>
    Public Sub New(ByVal rstrTypeName As String, ByVal rzBase As SerializedObject, ByVal rzValues As Object())
        mstrParts = {rstrTypeName}.Concat(rzValues.Select(Function(v) ValueText(v))).Select(Function(p) p.Replace("\", "\e").Replace(SEPARATOR, "\p")).ToArray
    End Sub

    Public Sub New(ByVal rstrText As String)
        mstrParts = rstrText.Split(SEPARATOR)
    End Sub

    ''' <summary>
    ''' The text of a value as both serialized forms write it.
    ''' </summary>
    Friend Shared Function ValueText(ByVal rzValue As Object) As String
        If TypeOf rzValue Is IMetadataSerializable Then Return DirectCast(rzValue, IMetadataSerializable).SerializeObject.ToString
        If TypeOf rzValue Is [Enum] Then Return Convert.ToInt64(rzValue).ToString
        Return Convert.ToString(rzValue, Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend ReadOnly Property Count As Integer
        Get
            Return mstrParts.Length - 1
        End Get
    End Property

    Public Function GetString(ByVal riIndex As Integer) As String
        Return mstrParts(riIndex + 1).Replace("\p", SEPARATOR).Replace("\e", "\")
    End Function

    Public Function GetSO(ByVal riIndex As Integer) As SerializedObject
        Return New SerializedObject(GetString(riIndex))
    End Function

    Public Overrides Function ToString() As String
        Return String.Join(SEPARATOR, mstrParts)
    End Function

End Class
