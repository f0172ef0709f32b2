''' <summary>
''' The program's own settings file; only its name is kept.
''' </summary>
Public Class CimeraSettings

    Public ReadOnly FileName As String

    Public Sub New(ByVal rstrFileName As String)
        FileName = rstrFileName
    End Sub

End Class
