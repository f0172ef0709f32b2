''' <summary>
''' The working week of a database: its working days, working hours and holidays.
''' </summary>
Public Class WorkingCalendar

    ''' <summary>The format holidays are written in; it is also accepted when they are read.</summary>
    Private Const mcstrDateFormat As String = "yyyy-MM-dd"

    ''' <summary>Seven characters, Monday first; X marks a day off, e.g. MTWTFXX.</summary>
    Public ReadOnly WorkingDays As String
    Public ReadOnly WorkingHoursStart As CimeraTime
    Public ReadOnly WorkingHoursEnd As CimeraTime
    Private ReadOnly mzHolidays As List(Of Date)

    ''' <summary>Throws ArgumentException when rstrHolidays holds an entry that is no date.</summary>
    Public Sub New(ByVal rstrWorkingDays As String, ByVal rzWorkingHoursStart As CimeraTime,
                   ByVal rzWorkingHoursEnd As CimeraTime, ByVal rstrHolidays As String)
        WorkingDays = rstrWorkingDays
        WorkingHoursStart = rzWorkingHoursStart
        WorkingHoursEnd = rzWorkingHoursEnd
        mzHolidays = ValidateAndSortHolidays(rstrHolidays)
    End Sub

    ''' <summary>The holidays as comma-separated text.</summary>
    Public Function GetHolidaysList() As String
        Return GetHolidaysList(mzHolidays)
    End Function

    ''' <summary>Seven days with at least one working day.</summary>
    Public Shared Function IsWorkingDaysValid(ByVal rstrWorkingDays As String) As Boolean
        Return rstrWorkingDays.Length = 7 AndAlso rstrWorkingDays.Replace("X", "") <> ""
    End Function

    ''' <summary>
    ''' True when either time is missing, when both are 00:00 (24-hour working) or when the end is
    ''' after the start.
    ''' </summary>
    Public Shared Function IsWorkingTimeValid(ByVal rzStart As CimeraTime, ByVal rzEnd As CimeraTime) As Boolean
        If rzStart Is Nothing OrElse rzEnd Is Nothing Then Return True
        If rzStart.TimeOfDay = TimeSpan.Zero AndAlso rzEnd.TimeOfDay = TimeSpan.Zero Then Return True
        Return rzEnd.TimeOfDay > rzStart.TimeOfDay
    End Function

    ''' <summary>
    ''' The dates of a comma-separated list, sorted; blank entries are ignored. Throws
    ''' ArgumentException naming the first entry that is no date.
    ''' </summary>
    Public Shared Function ValidateAndSortHolidays(ByVal rstrHolidays As String) As List(Of Date)
        Dim lzHolidays As New List(Of Date)
        For Each lstrEntry As String In rstrHolidays.Split(","c)
            Dim ldtDate As Date
            lstrEntry = lstrEntry.Trim
            If lstrEntry = "" Then Continue For
            If Not Date.TryParseExact(lstrEntry, mcstrDateFormat, Globalization.CultureInfo.InvariantCulture,
                                      Globalization.DateTimeStyles.None, ldtDate) _
               AndAlso Not Date.TryParse(lstrEntry, ldtDate) Then
                Throw New ArgumentException("'" & lstrEntry & "' is not a valid date.")
            End If
            lzHolidays.Add(ldtDate.Date)
        Next
        lzHolidays.Sort()
        Return lzHolidays
    End Function

    ''' <summary>The dates as comma-separated text in the format ValidateAndSortHolidays reads.</summary>
    Public Shared Function GetHolidaysList(ByVal rzHolidays As List(Of Date)) As String
        Return String.Join(",", rzHolidays.Select(Function(d) d.ToString(mcstrDateFormat, Globalization.CultureInfo.InvariantCulture)))
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As WorkingCalendar = TryCast(obj, WorkingCalendar)
        Return lzOther IsNot Nothing AndAlso WorkingDays = lzOther.WorkingDays _
            AndAlso Object.Equals(WorkingHoursStart, lzOther.WorkingHoursStart) _
            AndAlso Object.Equals(WorkingHoursEnd, lzOther.WorkingHoursEnd) _
            AndAlso mzHolidays.SequenceEqual(lzOther.mzHolidays)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (WorkingDays & GetHolidaysList()).GetHashCode
    End Function

End Class
