''' <summary>CimeraDB.Config through CimeraDbConfigManager, in a temporary folder of its own.</summary>
Public Class ConfigManagerTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder name for each test instance: "N" formats the GUID as 32 hex digits without
    ''' hyphens.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath(), "ConfigTests" & Guid.NewGuid.ToString("N"))

    Private Function NewManager() As CimeraDbConfigManager
        ' The file lives in a Server subfolder that exists only after a save; a load before that
        ' finds no file.
        Return New CimeraDbConfigManager With {.ConfigFile = Path.Combine(mstrDir, "Server", "CimeraDB.Config")}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exists is checked because the missing-file test never creates the folder.
        If Directory.Exists(mstrDir) Then Directory.Delete(mstrDir, True)
    End Sub

    <Fact>
    Public Sub SavedDefinitionsReadBackEqual()
        Dim lzMain As New DbInfo("MyDb", DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.ODBC, False,
                                 "Driver={MariaDB Unicode};Server=127.0.0.1;Database=CimeraDbo;", "CimeraDbo",
                                 "cimera_update", "UpdatePass1", "CimeraDB.Config: [UpdateUserid]",
                                 "cimera_query", "QueryPass1", "CimeraDB.Config: [QueryUserid]")
        ' Differs from the main definition in every field, including the connection type and the
        ' Boolean flag, so a mix-up between them on reload breaks equality.
        Dim lzReporting As New DbInfo("MyDb", DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.SQLCONN, True,
                                      "server=rep;database=Rep;", "RepOwner", "ru", "rp", "CimeraDB.Config: [ReportingUpdateUserid]",
                                      "rq", "rqp", "CimeraDB.Config: [ReportingQueryUserid]")
        ' Multi-line text and a full working calendar are included so that line breaks and the
        ' calendar must survive the file.
        Dim lzDb As New CimeraDb("MyDb", lzMain, lzReporting, "C:\Plugins", "C:\Items", "sched", True, True, "C:\Index",
                                 "First line" & vbCrLf & "second line",
                                 New WorkingCalendar("MTWTFXX", New CimeraTime("08:00"), New CimeraTime("17:30"), "2024-12-25,2024-01-01"),
                                 True, "https://cimera.example")
        Dim lzSaver As CimeraDbConfigManager = NewManager()
        lzSaver.CimeraDbs.Add(lzDb)
        Assert.Equal(0, lzSaver.SaveDBConfig(New ErrorInfo))

        ' A second manager reads from the file only, since it shares no list with the saver.
        Dim lzLoader As CimeraDbConfigManager = NewManager()
        Assert.Equal(0, lzLoader.LoadDBConfig(New ErrorInfo))
        Assert.Equal(lzDb, Assert.Single(lzLoader.CimeraDbs))
        ' The lookup ignores case: "MYDB" finds "MyDb".
        Assert.True(lzLoader.CimeraDbs.Exists("MYDB"))
        Assert.False(lzLoader.CimeraDbs.Exists("OtherDb"))
    End Sub

    <Fact>
    Public Sub MissingFileIsAnEmptyList()
        Dim lzErr As New ErrorInfo
        Dim lzManager As CimeraDbConfigManager = NewManager()
        ' A missing file is not an error: code 0, an empty list and no messages.
        Assert.Equal(0, lzManager.LoadDBConfig(lzErr))
        Assert.Empty(lzManager.CimeraDbs)
        Assert.Empty(lzErr.Errors)
    End Sub

End Class

''' <summary>The working calendar rules Form_Database's OK button rests on.</summary>
Public Class WorkingCalendarTests

    <Fact>
    Public Sub WorkingDaysNeedOneWorkingDay()
        ' X marks a day without work, so seven X leave no working day and are refused.
        Assert.True(WorkingCalendar.IsWorkingDaysValid("MTWTFXX"))
        Assert.False(WorkingCalendar.IsWorkingDaysValid("XXXXXXX"))
    End Sub

    <Theory>
    <InlineData("08:00", "18:00", True)>
    <InlineData("00:00", "00:00", True)>
    <InlineData("18:00", "08:00", False)>
    <InlineData(Nothing, "08:00", True)>
    Public Sub WorkingTimeEndsAfterItsStart(ByVal rstrStart As String, ByVal rstrEnd As String, ByVal rblnValid As Boolean)
        ' A Nothing start is accepted, equal times pass, and only an end before its start is
        ' refused.
        Dim lzStart As CimeraTime = If(rstrStart Is Nothing, Nothing, New CimeraTime(rstrStart))
        Assert.Equal(rblnValid, WorkingCalendar.IsWorkingTimeValid(lzStart, New CimeraTime(rstrEnd)))
    End Sub

    <Fact>
    Public Sub HolidaysAreSortedAndWrittenBackReadably()
        ' The blank entry between commas is dropped, the dates are sorted, and the list is written
        ' without spaces; a second pass returns the same string.
        Dim lstrList As String = WorkingCalendar.GetHolidaysList(WorkingCalendar.ValidateAndSortHolidays("2024-12-26, ,2024-01-01"))
        Assert.Equal("2024-01-01,2024-12-26", lstrList)
        Assert.Equal(lstrList, WorkingCalendar.GetHolidaysList(WorkingCalendar.ValidateAndSortHolidays(lstrList)))
        Assert.Empty(WorkingCalendar.ValidateAndSortHolidays(""))
    End Sub

    <Fact>
    Public Sub BadHolidayIsNamed()
        ' The message names the entry that is not a date.
        Dim lzEx As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() WorkingCalendar.ValidateAndSortHolidays("2024-01-01,Christmas"))
        Assert.Contains("Christmas", lzEx.Message)
    End Sub

    <Theory>
    <InlineData("25:00")>
    <InlineData("noon")>
    Public Sub CimeraTimeRefusesWhatIsNoTime(ByVal rstrTime As String)
        ' An hour of 25 and a word are both refused with CimeraTimeException.
        Assert.Throws(Of CimeraTimeException)(Function() New CimeraTime(rstrTime))
    End Sub

End Class
