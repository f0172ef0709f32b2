''' <summary>
''' The messages gathered by one operation. Every call that reports into an ErrorInfo returns the
''' code of what it added, so callers can compare it with their thresholds (above 4 is failure).
''' </summary>
Public Class ErrorInfo

    Public ReadOnly Errors As New List(Of CimeraError)

    ''' <summary>Adds the error and returns its code.</summary>
    Public Function AddError(ByVal rzError As CimeraError) As Integer
        Errors.Add(rzError)
        Return rzError.Code
    End Function

    ''' <summary>The highest code added so far, 0 when there is none.</summary>
    Public ReadOnly Property HighestCode As Integer
        Get
            Dim lintCode As Integer = 0
            For Each lzError As CimeraError In Errors
                lintCode = Math.Max(lintCode, lzError.Code)
            Next
            Return lintCode
        End Get
    End Property

End Class

''' <summary>
''' One operator message: an id such as CSU002I, the message text, the diagnostics and its code
''' (1 information, 4 warning, 8 error, 20 critical).
''' </summary>
Public Class CimeraError

    Public MessageID As String
    Public MessageText As String
    Public Diagnostics As String
    Public Code As Integer
    Public SubCode As Integer

    Protected Sub New()
    End Sub

    Public Sub New(ByVal rstrMessageID As String, ByVal rstrMessageText As String, ByVal rstrDiagnostics As String,
                   ByVal rintCode As Integer, ByVal rintSubCode As Integer)
        MessageID = rstrMessageID
        MessageText = rstrMessageText
        Diagnostics = rstrDiagnostics
        Code = rintCode
        SubCode = rintSubCode
    End Sub

    ''' <summary>The letter that ends a message id for a code: I, W, E or C.</summary>
    Public Shared Function GetErrorLetterCode(ByVal rintCode As Integer) As String
        If rintCode <= 1 Then
            Return "I"
        ElseIf rintCode <= 4 Then
            Return "W"
        ElseIf rintCode <= 8 Then
            Return "E"
        End If
        Return "C"
    End Function

End Class
