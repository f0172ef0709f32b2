''' <summary>The object spec (display text) to be stored for one object.</summary>
Public Class SimpleObjectSpec

    Public ReadOnly ObjectID As String
    Public ReadOnly ObjectSpec As String

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrObjectSpec As String)
        ObjectID = rstrObjectID
        ObjectSpec = rstrObjectSpec
    End Sub

End Class

Public Class SimpleObjectSpecs
    Inherits List(Of SimpleObjectSpec)
End Class

''' <summary>Turns stored text that refers to metadata objects into text for people.</summary>
Public Class ReferenceResolver

    ''' <summary>
    ''' A reference is an object ID between carets, e.g. "^FLD:T1^". Each reference to one of
    ''' rzFields is replaced by that field's name; any other text is left as it is.
    ''' </summary>
    Public Shared Function ConvertToUserReadable(ByVal rstrText As String, ByVal rzFields As FieldDefCollection, ByVal rzCache As CacheBase) As String
        Dim lstrText = rstrText
        For Each lzField In rzFields
            lstrText = lstrText.Replace("^" & lzField.ID & "^", lzField.Name)
        Next
        Return lstrText
    End Function

End Class

Public Module StringExtensions

    ''' <summary>
    ''' The text as an SQL identifier: ASCII letters, digits and "_" are kept, any other character
    ''' becomes "_", and a leading digit gets a "_" in front. E.g. "TYP:A#V" gives "TYP_A_V".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToValidSqlObjectName(ByVal rstrName As String) As String
        Dim lstrName = System.Text.RegularExpressions.Regex.Replace(rstrName, "[^A-Za-z0-9_]", "_")
        If lstrName <> "" AndAlso Char.IsDigit(lstrName(0)) Then lstrName = "_" & lstrName
        Return lstrName
    End Function

End Module
