''' <summary>Placeholder: filled by the configuration model work.</summary>
Public Class WorkingCalendar
End Class
