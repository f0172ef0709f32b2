''' <summary>
''' A schema level such as 9.1.0: the metadata level, then two more parts.
''' </summary>
Public Class SchemaLevel

    Private ReadOnly mintParts() As Integer

    ''' <summary>Throws FormatException for text that is not three numbers joined by dots.</summary>
    Public Sub New(ByVal rstrLevel As String)
        Dim lstrParts() As String = rstrLevel.Trim.Split("."c)
        If lstrParts.Length <> 3 Then
            Throw New FormatException("'" & rstrLevel & "' is not a schema level")
        End If
        mintParts = Array.ConvertAll(lstrParts, Function(s) Integer.Parse(s))
    End Sub

    Public ReadOnly Property MetaDataLevel As Integer
        Get
            Return mintParts(0)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Join(".", mintParts)
    End Function

End Class

''' <summary>The schema levels of a comma-separated list, in its order.</summary>
Public Class SchemaLevelList
    Inherits List(Of SchemaLevel)

    Public Sub New(ByVal rstrLevels As String)
        For Each lstrLevel As String In rstrLevels.Split(","c)
            Add(New SchemaLevel(lstrLevel))
        Next
    End Sub

End Class
