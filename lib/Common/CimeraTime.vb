''' <summary>
''' A time of day in hours and minutes, as the working calendar holds it.
''' </summary>
Public Class CimeraTime

    Friend ReadOnly TimeOfDay As TimeSpan

    ''' <summary>Throws CimeraTimeException for text that is not a time HH:mm or H:mm.</summary>
    Public Sub New(ByVal rstrTime As String)
        Dim ldtTime As Date
        If Not Date.TryParseExact(rstrTime, {"HH:mm", "H:mm"}, Globalization.CultureInfo.InvariantCulture,
                                  Globalization.DateTimeStyles.AllowWhiteSpaces, ldtTime) Then
            Throw New CimeraTimeException("'" & rstrTime & "' is not a time HH:mm")
        End If
        TimeOfDay = ldtTime.TimeOfDay
    End Sub

    ''' <summary>The time as HH:mm.</summary>
    Public Function ShortTime() As String
        Return TimeOfDay.ToString("hh\:mm")
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As CimeraTime = TryCast(obj, CimeraTime)
        Return lzOther IsNot Nothing AndAlso TimeOfDay = lzOther.TimeOfDay
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return TimeOfDay.GetHashCode
    End Function

End Class

''' <summary>Text given as a CimeraTime that is not a time.</summary>
Public Class CimeraTimeException
    Inherits Exception

    Public Sub New(ByVal rstrMessage As String)
        MyBase.New(rstrMessage)
    End Sub

End Class
