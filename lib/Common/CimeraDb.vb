''' <summary>
''' One database definition of CimeraDB.Config: the main database, an optional reporting
''' database and the server's settings for it.
''' </summary>
Public Class CimeraDb

    Public DBID As String
    Public MainDb As DbInfo
    Public ReportingDb As DbInfo
    Public PluginsMasterDir As String
    Public ItemLibrary As String
    Public SchedulerUserID As String
    Public IsEnabled As Boolean
    Public IsIndexed As Boolean
    Public IndexDir As String
    Public Description As String
    Public WorkingCalendar As WorkingCalendar
    Public IsReportingDbEnabled As Boolean
    Public WebUrl As String

    ''' <summary>
    ''' Either database may be Nothing, and each database that is given is pointed back at this
    ''' definition through its CimeraDb field.
    ''' </summary>
    Public Sub New(ByVal rstrDBID As String, ByVal rzMainDb As DbInfo, ByVal rzReportingDb As DbInfo,
                   ByVal rstrPluginsMasterDir As String, ByVal rstrItemLibrary As String, ByVal rstrSchedulerUserID As String,
                   ByVal rblnIsEnabled As Boolean, ByVal rblnIsIndexed As Boolean, ByVal rstrIndexDir As String,
                   ByVal rstrDescription As String, ByVal rzWorkingCalendar As WorkingCalendar,
                   ByVal rblnIsReportingDbEnabled As Boolean, ByVal rstrWebUrl As String)
        DBID = rstrDBID
        MainDb = rzMainDb
        ReportingDb = rzReportingDb
        PluginsMasterDir = rstrPluginsMasterDir
        ItemLibrary = rstrItemLibrary
        SchedulerUserID = rstrSchedulerUserID
        IsEnabled = rblnIsEnabled
        IsIndexed = rblnIsIndexed
        IndexDir = rstrIndexDir
        Description = rstrDescription
        WorkingCalendar = rzWorkingCalendar
        IsReportingDbEnabled = rblnIsReportingDbEnabled
        WebUrl = rstrWebUrl
        ' Linking here lets a DbInfo that is passed on alone still reach the definition that owns
        ' it; the check skips a reporting database that is not set.
        If MainDb IsNot Nothing Then MainDb.CimeraDb = Me
        If ReportingDb IsNot Nothing Then ReportingDb.CimeraDb = Me
    End Sub

    Public Function GetItemLibrary() As String
        Return ItemLibrary
    End Function

    ''' <summary>Equal when every field is: "No Changes Made!" rests on this.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As CimeraDb = TryCast(obj, CimeraDb)
        ' Object.Equals accepts Nothing on either side, so two definitions that both lack a
        ' reporting database or a calendar match. DbInfo.Equals leaves out its CimeraDb
        ' back-reference, so this comparison never loops back here. VB's = on strings treats
        ' Nothing and "" alike, so an unset description equals an empty one.
        Return lzOther IsNot Nothing AndAlso DBID = lzOther.DBID AndAlso Object.Equals(MainDb, lzOther.MainDb) _
            AndAlso Object.Equals(ReportingDb, lzOther.ReportingDb) AndAlso PluginsMasterDir = lzOther.PluginsMasterDir _
            AndAlso ItemLibrary = lzOther.ItemLibrary AndAlso SchedulerUserID = lzOther.SchedulerUserID _
            AndAlso IsEnabled = lzOther.IsEnabled AndAlso IsIndexed = lzOther.IsIndexed AndAlso IndexDir = lzOther.IndexDir _
            AndAlso Description = lzOther.Description AndAlso Object.Equals(WorkingCalendar, lzOther.WorkingCalendar) _
            AndAlso IsReportingDbEnabled = lzOther.IsReportingDbEnabled AndAlso WebUrl = lzOther.WebUrl
    End Function

    ''' <summary>
    ''' Only DBID feeds the hash. Definitions that are equal under Equals share a DBID and so share
    ''' a hash. Definitions that differ only in other settings merely collide, and Equals tells them
    ''' apart.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return DBID.GetHashCode
    End Function

End Class
