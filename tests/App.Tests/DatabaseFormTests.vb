''' <summary>
''' Creating, updating, displaying and testing a database definition from the main window,
''' with Form_Database answered as a user answers it.
''' </summary>
Public Class DatabaseFormTests

    ''' <summary>
    ''' Opens the main window over the definitions, lets rzUser work it, checks that every window
    ''' the driver waited for came, and closes the main window. Returns the driver's record.
    ''' </summary>
    Private Shared Function Drive(ByVal rzUser As Action(Of Form_Databases, UiDriver), ByVal ParamArray rzCimeraDbs() As CimeraDb) As List(Of String)
        ' Resets the temporary folder and installs these definitions before the main window is
        ' built, so the window starts from them.
        SetUpGlobals(rzCimeraDbs)
        Using zDriver As New UiDriver
            Dim zForm As New Form_Databases
            Try
                zForm.Show()
                rzUser(zForm, zDriver)
                ' Verify runs while the main window is still open. The Finally disposes the window
                ' even when rzUser or Verify throws, and the Using disposes the driver after that.
                zDriver.Verify()
            Finally
                zForm.Dispose()
            End Try
            Return zDriver.Shown
        End Using
    End Function

    ''' <summary>The definitions as CimeraDB.Config holds them now.</summary>
    Private Shared Function Saved() As CimeraDbList
        ' A fresh manager reads the file again, so the test sees what reached disk rather than the
        ' program's list in memory, and the load must return 0.
        Dim zManager As New CimeraDbConfigManager With {.ConfigFile = gzCimeraDbConfigMgr.ConfigFile}
        Assert.Equal(0, zManager.LoadDBConfig(New ErrorInfo))
        Return zManager.CimeraDbs
    End Function

    Private Shared Function Listed(ByVal rzForm As Form_Databases) As IEnumerable(Of String)
        ' Each row is rendered as its ID and the text of its fourth column, the description, e.g.
        ' "Other Test database Other".
        Return rzForm.lvwDatabases.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(3).Text).ToList
    End Function

    <Fact>
    Public Sub CreateSavesTheDefinitionAndListsIt()
        Dim zMain As DbInfo = NewDbInfo()
        ' zExpected encodes how the entries typed below must be normalised when saved. "7:30"
        ' becomes 07:30, and the holidays "2025-01-01, 2024-12-25" are stored sorted with no
        ' space. The URL loses its trailing slash, and ticking Saturday turns the working days
        ' into MTWTFSX.
        Dim zExpected As New CimeraDb("NewDb", New DbInfo("NewDb", DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.ODBC, False,
                                                          zMain.ConnectionString, "CimeraDbo", "cimera_update", "UpdatePass1", "",
                                                          "cimera_query", "QueryPass1", ""),
                                      Nothing, "", "", "", True, False, "", "New database",
                                      New WorkingCalendar("MTWTFSX", New CimeraTime("07:30"), New CimeraTime("17:00"), "2024-12-25,2025-01-01"),
                                      False, "https://cimera.example")
        Drive(Sub(zForm, zDriver)
                  ' The answer is set up before the Create click that opens the form.
                  zDriver.Answer(Of Form_Database)(Sub(f)
                                                       f.txtDBID.Text = "NewDb"
                                                       f.cboConnType.Value = CInt(DbInfo.DBConnectionType.ODBC)
                                                       f.txtConnString.Text = zMain.ConnectionString
                                                       f.txtOwner.Text = zMain.Owner
                                                       f.txtUpdateUserid.Text = zMain.DBUpdateUserid
                                                       f.txtUpdatePassword.Text = zMain.DBUpdatePassword
                                                       f.txtQueryUserid.Text = zMain.DBQueryUserid
                                                       f.txtQueryPassword.Text = zMain.DBQueryPassword
                                                       f.txtDescription.Text = "New database"
                                                       f.chkSaturday.Checked = True
                                                       f.txtWorkingDayStart.Text = "7:30"
                                                       f.txtWorkingDayEnd.Text = "17:00"
                                                       f.txtHolidayDates.Text = "2025-01-01, 2024-12-25"
                                                       f.txtWebUrl.Text = "https://cimera.example/"
                                                       f.cmdOK.PerformClick()
                                                   End Sub)
                  ClickMenu(zForm, "Create")
                  Assert.Contains("NewDb New database", Listed(zForm))
              End Sub, NewCimeraDb("Other"))

        ' The whole saved definition is compared, so every field must match, including the
        ' connection type, which was chosen through its numeric value.
        Assert.Equal(zExpected, Saved.Single(Function(d) d.DBID = "NewDb"))
    End Sub

    <Fact>
    Public Sub CreateMarksFieldErrorsAndReturnsNothing()
        Dim zShown As List(Of String) = Drive(
            Sub(zForm, zDriver)
                zDriver.Answer(Of Form_Database)(
                    Sub(f)
                        ' "OTHER" differs from the existing "Other" only in case and must still be
                        ' refused, so ID clashes are found ignoring case.
                        f.txtDBID.Text = "OTHER"
                        f.txtWebUrl.Text = "ftp://cimera.example"
                        ' Unticking Monday to Friday leaves no working day, and the test expects
                        ' that error on chkSunday.
                        For Each zDay As CheckBox In {f.chkMonday, f.chkTuesday, f.chkWednesday, f.chkThursday, f.chkFriday}
                            zDay.Checked = False
                        Next
                        f.txtWorkingDayStart.Text = "25:00"
                        f.txtHolidayDates.Text = "2024-12-25,Christmas"
                        ' Ticking reporting while leaving its fields empty must flag its
                        ' connection string and both user ids.
                        f.chkReporting.Checked = True
                        f.cmdOK.PerformClick()
                        Assert.Equal("This database ID is already in use", f.ErrorProvider1.GetError(f.txtDBID))
                        ' Every listed control must carry error text after the single OK click, so
                        ' validation reports all faults rather than stopping at the first.
                        For Each zControl As Control In {f.txtWebUrl, f.chkSunday, f.txtWorkingDayStart, f.txtHolidayDates,
                                                         f.txtReportingConnString, f.txtReportingUpdateUserid, f.txtReportingQueryUserid}
                            Assert.True(f.ErrorProvider1.GetError(zControl) <> "", zControl.Name & " not flagged")
                        Next
                    End Sub).AnswerMessageBox("OK")
                ' Only one Create click is made, so this answer works the form left open after the
                ' refused OK. A blank ID gets its own message.
                zDriver.Answer(Of Form_Database)(
                    Sub(f)
                        f.txtDBID.Text = ""
                        f.cmdOK.PerformClick()
                        Assert.Equal("Mandatory field", f.ErrorProvider1.GetError(f.txtDBID))
                        f.cmdCancel.PerformClick()
                    End Sub).AnswerMessageBox("OK")
                ClickMenu(zForm, "Create")
                Assert.Equal({"Other Test database Other"}, Listed(zForm))
            End Sub, NewCimeraDb("Other"))

        ' Each refused OK showed the same message box once, and nothing else was recorded.
        Assert.Equal({"One or more fields were in error", "One or more fields were in error"}, zShown)
        ' Both attempts were refused or cancelled, so no configuration file was ever written.
        Assert.False(File.Exists(gzCimeraDbConfigMgr.ConfigFile))
    End Sub

    <Fact>
    Public Sub UpdateSavesTheChange()
        Dim zDb As CimeraDb = NewCimeraDb("CimeraDbo")
        ' The reporting definition's Unicode flag is set here, and the form touches nothing for
        ' it, so the last assert checks that an update carries the flag through.
        zDb.ReportingDb = New DbInfo("CimeraDbo", DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.SQLCONN, True, "Server=127.0.0.1;Database=Rep;",
                                     "CimeraDbo", "cimera_update", "UpdatePass1", "", "cimera_query", "QueryPass1", "")
        Drive(Sub(zForm, zDriver)
                  zDriver.Answer(Of Form_Database)(Sub(f)
                                                       f.txtDescription.Text = "Changed"
                                                       f.cmdOK.PerformClick()
                                                   End Sub)
                  ClickMenu(zForm, "Update", "CimeraDbo")
                  Assert.Contains("CimeraDbo Changed", Listed(zForm))
              End Sub, zDb, NewCimeraDb("Other"))

        Assert.Equal("Changed", Saved.Single(Function(d) d.DBID = "CimeraDbo").Description)
        Assert.True(Saved.Single(Function(d) d.DBID = "CimeraDbo").ReportingDb.Unicode)
    End Sub

    ''' <summary>The definition is one the program wrote itself (its DBName is its DBID), so an untouched form equals it.</summary>
    <Fact>
    Public Sub UpdateRefusesNoChangeAndAnIDInUse()
        Dim zShown As List(Of String) = Drive(
            Sub(zForm, zDriver)
                ' An untouched definition is refused with a message, and the form stays open for
                ' the next answer, since only one Update click is made.
                zDriver.Answer(Of Form_Database)(Sub(f) f.cmdOK.PerformClick()).AnswerMessageBox("OK")
                zDriver.Answer(Of Form_Database)(
                    Sub(f)
                        ' An ID taken by another definition is refused, ignoring case, as in the
                        ' create test.
                        f.txtDBID.Text = "OTHER"
                        f.cmdOK.PerformClick()
                        Assert.Equal("This database ID is already in use", f.ErrorProvider1.GetError(f.txtDBID))
                        f.cmdCancel.PerformClick()
                    End Sub).AnswerMessageBox("OK")
                ClickMenu(zForm, "Update", "CimeraDbo")
                Assert.Equal({"CimeraDbo Test database CimeraDbo", "Other Test database Other"}, Listed(zForm))
            End Sub, NewCimeraDb("CimeraDbo"), NewCimeraDb("Other"))

        Assert.Equal({"No Changes Made!", "One or more fields were in error"}, zShown)
        ' No configuration file means neither the refusals nor the cancel saved anything.
        Assert.False(File.Exists(gzCimeraDbConfigMgr.ConfigFile))
    End Sub

    <Fact>
    Public Sub DisplayIsReadOnly()
        Drive(Sub(zForm, zDriver)
                  ClickMenu(zForm, "Display", "CimeraDbo")
                  ' Display returns with its form still open, so the test takes the form from the
                  ' open forms rather than answering it through the driver.
                  Dim f As Form_Database = Application.OpenForms.OfType(Of Form_Database).Single
                  Try
                      Assert.Equal("CimeraDbo", f.txtDBID.Text)
                      Assert.True({f.txtDBID, f.txtConnString, f.txtOwner, f.txtUpdatePassword, f.txtQueryUserid, f.txtDescription,
                                   f.txtWorkingDayStart, f.txtHolidayDates, f.txtReportingConnString, f.txtWebUrl}.All(Function(t) t.ReadOnly))
                      Assert.True(f.cboDBType.ReadOnly AndAlso f.cboConnType.ReadOnly)
                      Assert.False(f.chkMonday.Enabled OrElse f.chkReporting.Enabled OrElse f.cmdOK.Visible)
                      Assert.Equal("&Close", f.cmdCancel.Text)
                      ' Close must dispose the form, as the next assert checks. The Finally covers
                      ' an assert failing before that, and disposing a disposed form does nothing.
                      f.cmdCancel.PerformClick()
                      Assert.True(f.IsDisposed)
                  Finally
                      f.Dispose()
                  End Try
              End Sub, NewCimeraDb("CimeraDbo"))
    End Sub

    <Fact>
    Public Sub TestConnectionShowsEachLoginsOutcome()
        Dim zShown As List(Of String) = Drive(
            Sub(zForm, zDriver)
                zDriver.Answer(Of Form_Database)(
                    Sub(f)
                        ' The first click tests the definition as saved, and both logins are
                        ' expected to succeed.
                        f.cmdTestConn.PerformClick()
                        ' A wrong update password makes the second display report the update
                        ' login's failure, while the query login still succeeds.
                        f.txtUpdatePassword.Text = "WrongPass"
                        f.cmdTestConn.PerformClick()
                        ' The reporting test gets the main ODBC string with valid logins, so any
                        ' failure comes from the string itself.
                        f.txtReportingConnString.Text = f.txtConnString.Text
                        f.txtReportingUpdateUserid.Text = "cimera_update"
                        f.txtReportingUpdatePassword.Text = "UpdatePass1"
                        f.txtReportingQueryUserid.Text = "cimera_query"
                        f.txtReportingQueryPassword.Text = "QueryPass1"
                        f.cmdReportingTestConn.PerformClick()
                        f.cmdCancel.PerformClick()
                    End Sub).AcceptErrorDisplay().AcceptErrorDisplay().AcceptErrorDisplay()
                ClickMenu(zForm, "Update", "CimeraDbo")
            End Sub, NewCimeraDb("CimeraDbo"))

        ' One display is recorded for each test button click.
        Assert.Equal(3, zShown.Count)
        ' The closing [^\r\n]*$ requires the CSU008I message to be the last line.
        Assert.Matches("^CSU007I .*\s+CSU008I [^\r\n]*$", zShown(0))
        ' (?s) lets .* cross line ends, so the access-denied text may sit on any line between
        ' DBA001E and CSU009E.
        Assert.Matches("(?s)^DBA001E .*Access denied for user 'cimera_update'.*\s+CSU009E .*\s+CSU008I [^\r\n]*$", zShown(1))
        ' The reporting database is always reached through SqlClient, which refuses the ODBC string.
        Dim zDriverError As String = Record.Exception(Function() New SqlClient.SqlConnection(NewDbInfo.ConnectionString)).Message
        Assert.Matches("(?s)^DBA001E .*\s+CSU009E .*DBA001E .*\s+CSU010E [^\r\n]*$", zShown(2))
        ' The message must quote the SqlClient error for that string, obtained from the same
        ' constructor, followed by the login it applied to.
        Assert.Contains("'CimeraDbo': " & zDriverError & vbCrLf & "Login: cimera_query (Query)", zShown(2))
    End Sub

End Class
