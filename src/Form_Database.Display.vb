' Presents one CimeraDb's settings in a Windows form for viewing, creating or updating, and turns
' the form's controls back into CimeraDb, DbInfo and WorkingCalendar objects. Callers go through
' DisplayModal or Display. Both run Initialise, which copies the object into the controls and then
' locks them or sets the caption according to the DisplayMode. Field-change handlers keep the
' connection-test button in step with what has been typed. The test button builds a DbInfo from
' the current controls and tries a User-mode and a Query-mode connection. The day checkbox array
' and the seven-character working-days string share a Monday-first order.
Imports ZalvaRen.Cimera.Common

Partial Public Class Form_Database
    Inherits System.Windows.Forms.Form

#Region "Interface"

    ''' <summary>
    ''' Runs the form modally and disposes it when the Using block ends. Only an OK result writes
    ''' the form's mzCimeraDb back through the ByRef argument, and it is read before disposal. Any
    ''' other result leaves the caller's reference as it was passed.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As DisplayMode, ByRef rzCimeraDb As CimeraDb) As DialogResult
        Using zfrm As New Form_Database
            zfrm.Initialise(reMode, rzCimeraDb)
            Dim zdr As DialogResult = zfrm.ShowDialog()
            If zdr = Windows.Forms.DialogResult.OK Then
                rzCimeraDb = zfrm.mzCimeraDb
            End If
            Return zdr
        End Using
    End Function

    ''' <summary>
    ''' Shows the form modelessly in Display mode and returns the live instance. The form is
    ''' therefore not disposed here and stays open after the call returns.
    ''' </summary>
    Public Shared Function Display(ByVal rzCimeraDb As CimeraDb) As Form_Database
        Dim zfrm As New Form_Database
        zfrm.Initialise(DisplayMode.Display, rzCimeraDb)
        zfrm.Show()
        Return zfrm
    End Function

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Fills mchkDayOfWeek, which BuildWorkingDaysFromForm and the Display-mode locking both index,
    ''' so it must run before either is used. A Nothing rzCimeraDb loads defaults for a new
    ''' database; any other value is copied field by field into the controls.
    ''' </summary>
    Private Sub Initialise(ByVal reMode As DisplayMode, ByVal rzCimeraDb As CimeraDb)

        meMode = reMode
        mzCimeraDb = rzCimeraDb

        ' ReDim with upper bound 6 gives seven slots, 0 for Monday through 6 for Sunday, the same
        ' order as the characters of the working-days string.
        ReDim mchkDayOfWeek(6)
        mchkDayOfWeek(0) = chkMonday
        mchkDayOfWeek(1) = chkTuesday
        mchkDayOfWeek(2) = chkWednesday
        mchkDayOfWeek(3) = chkThursday
        mchkDayOfWeek(4) = chkFriday
        mchkDayOfWeek(5) = chkSaturday
        mchkDayOfWeek(6) = chkSunday

        ' Db types
        Dim ztype As DbInfo.DBSystemType
        cboDBType.Items.Clear()
        ' Each enum value is added with its integer as the data value and its name as the display
        ' text, e.g. SQLServer is listed under the text "SQLServer".
        For Each zValue As Integer In System.Enum.GetValues(GetType(DbInfo.DBSystemType))
            ztype = zValue
            cboDBType.Items.Add(zValue, ztype.ToString)
        Next

        ' Display the selected db
        If mzCimeraDb Is Nothing Then
            txtDBID.Text = ""
            ' Using an enum value as a SelectedIndex relies on the items having been added in enum
            ' order. Index and value then agree when the enum values run 0, 1, 2 and so on.
            cboDBType.SelectedIndex = DbInfo.DBSystemType.SQLServer
            cboConnType.SelectedIndex = DbInfo.DBConnectionType.SQLCONN
            chkUnicode.Checked = False
            txtConnString.Text = ""
            txtOwner.Text = ""
            txtUpdateUserid.Text = ""
            txtUpdatePassword.Text = ""
            txtQueryUserid.Text = ""
            txtQueryPassword.Text = ""
            txtPlugInsMaster.Text = ""
            txtItemLibrary.Text = ""
            txtSchedulerUserid.Text = ""
            chkIndexing.Checked = False
            txtIndexingDir.Text = ""
            txtDescription.Text = ""

            ' New databases default to a Monday to Friday working week, 08:00 to 18:00.
            chkMonday.Checked = True
            chkTuesday.Checked = True
            chkWednesday.Checked = True
            chkThursday.Checked = True
            chkFriday.Checked = True
            chkSaturday.Checked = False
            chkSunday.Checked = False
            txtWorkingDayStart.Text = "08:00"
            txtWorkingDayEnd.Text = "18:00"
            txtHolidayDates.Text = ""

            txtReportingConnString.Text = ""
            txtReportingOwner.Text = "CimeraDbo"
            txtReportingUpdateUserid.Text = ""
            txtReportingQueryUserid.Text = ""
            txtReportingUpdatePassword.Text = ""
            txtReportingQueryPassword.Text = ""

            txtWebUrl.Text = ""
        Else
            txtDBID.Text = mzCimeraDb.DBID

            ' The stored type is converted by name rather than by cast, then used as an index
            ' under the same ordering rule as the Nothing branch.
            cboDBType.SelectedIndex = CInt([Enum].Parse(GetType(DbInfo.DBSystemType), mzCimeraDb.MainDb.DBType.ToString))
            cboConnType.Value = CInt(mzCimeraDb.MainDb.ConnectionType)

            chkUnicode.Checked = mzCimeraDb.MainDb.Unicode

            txtConnString.Text = mzCimeraDb.MainDb.ConnectionString
            txtOwner.Text = mzCimeraDb.MainDb.Owner
            txtUpdateUserid.Text = mzCimeraDb.MainDb.DBUpdateUserid
            txtUpdatePassword.Text = mzCimeraDb.MainDb.DBUpdatePassword
            txtQueryUserid.Text = mzCimeraDb.MainDb.DBQueryUserid
            txtQueryPassword.Text = mzCimeraDb.MainDb.DBQueryPassword
            txtPlugInsMaster.Text = mzCimeraDb.PluginsMasterDir
            txtItemLibrary.Text = mzCimeraDb.ItemLibrary
            txtSchedulerUserid.Text = mzCimeraDb.SchedulerUserID
            chkIndexing.Checked = mzCimeraDb.IsIndexed
            txtIndexingDir.Text = mzCimeraDb.IndexDir
            txtDescription.Text = mzCimeraDb.Description

            ' Any character other than "X" marks a working day, so "MTWTFXX" ticks Monday to
            ' Friday. The string must hold at least seven characters or Substring throws.
            For zintIndex As Integer = 0 To 6
                mchkDayOfWeek(zintIndex).Checked = mzCimeraDb.WorkingCalendar.WorkingDays.Substring(zintIndex, 1) <> "X"
            Next
            txtWorkingDayStart.Text = mzCimeraDb.WorkingCalendar.WorkingHoursStart.ShortTime
            txtWorkingDayEnd.Text = mzCimeraDb.WorkingCalendar.WorkingHoursEnd.ShortTime
            txtHolidayDates.Text = mzCimeraDb.WorkingCalendar.GetHolidaysList

            chkReporting.Checked = mzCimeraDb.IsReportingDbEnabled
            ' Reporting settings may be absent even on an existing database; the reporting
            ' controls then take the same defaults as for a new one.
            If mzCimeraDb.ReportingDb Is Nothing Then
                txtReportingConnString.Text = ""
                chkReportingUnicode.Checked = False
                txtReportingOwner.Text = "CimeraDbo"
                txtReportingUpdateUserid.Text = ""
                txtReportingQueryUserid.Text = ""
                txtReportingUpdatePassword.Text = ""
                txtReportingQueryPassword.Text = ""
            Else
                txtReportingConnString.Text = mzCimeraDb.ReportingDb.ConnectionString
                chkReportingUnicode.Checked = mzCimeraDb.ReportingDb.Unicode
                txtReportingOwner.Text = mzCimeraDb.ReportingDb.Owner
                txtReportingUpdateUserid.Text = mzCimeraDb.ReportingDb.DBUpdateUserid
                txtReportingQueryUserid.Text = mzCimeraDb.ReportingDb.DBQueryUserid
                txtReportingUpdatePassword.Text = mzCimeraDb.ReportingDb.DBUpdatePassword
                txtReportingQueryPassword.Text = mzCimeraDb.ReportingDb.DBQueryPassword
            End If

            txtWebUrl.Text = mzCimeraDb.WebUrl
        End If

        ' Customise the form for the displaymode
        Select Case meMode

            ' Display mode locks every input, hides OK and both template buttons, and relabels
            ' Cancel as Close, leaving cmdCancel_Click as the way out.
            Case DisplayMode.Display
                txtDBID.ReadOnly = True
                cboDBType.ReadOnly = True
                cboConnType.ReadOnly = True
                chkUnicode.Enabled = False
                txtConnString.ReadOnly = True
                txtOwner.ReadOnly = True
                txtUpdateUserid.ReadOnly = True
                txtUpdatePassword.ReadOnly = True
                txtQueryUserid.ReadOnly = True
                txtQueryPassword.ReadOnly = True
                txtPlugInsMaster.ReadOnly = True
                txtItemLibrary.ReadOnly = True
                txtSchedulerUserid.ReadOnly = True
                chkIndexing.Enabled = False
                txtIndexingDir.ReadOnly = True
                txtDescription.ReadOnly = True
                For Each zchkEnabled As Infragistics.Win.UltraWinEditors.UltraCheckEditor In mchkDayOfWeek
                    zchkEnabled.Enabled = False
                Next
                txtWorkingDayStart.ReadOnly = True
                txtWorkingDayEnd.ReadOnly = True
                txtHolidayDates.ReadOnly = True
                chkReporting.Enabled = False
                chkReportingUnicode.Enabled = False
                txtReportingConnString.ReadOnly = True
                txtReportingOwner.ReadOnly = True
                txtReportingUpdateUserid.ReadOnly = True
                txtReportingQueryUserid.ReadOnly = True
                txtReportingUpdatePassword.ReadOnly = True
                txtReportingQueryPassword.ReadOnly = True
                cmdPlugins.Enabled = False
                cmdItemLibrary.Enabled = False
                cmdIndex.Enabled = False

                cmdTemplate.Visible = False
                cmdReportingTemplate.Visible = False

                txtWebUrl.ReadOnly = True

                cmdOK.Visible = False
                cmdCancel.Text = "&Close"

                Me.Text = "Display database " & mzCimeraDb.DBID

            Case DisplayMode.Create
                Me.Text = "Create database"

            Case DisplayMode.Update
                Me.Text = "Update database " & mzCimeraDb.DBID

        End Select

        ' Runs after all controls are filled, so the test buttons reflect the loaded values rather
        ' than designer defaults.
        SetTestConnectionButton()

        SetTestReportingConnectionButton()

    End Sub

#End Region

#Region "Event handlers"

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Reliability", "CA2000")>
    Private Sub cmdTemplate_Click(sender As Object, e As EventArgs) Handles cmdTemplate.Click

        Try

            ' Fills the connection string with placeholder text for the chosen type and connection
            ' pair; any pair not listed leaves the text unchanged. Writing txtConnString.Text
            ' raises its ValueChanged handler, which re-evaluates the test button.
            Select Case CType(cboDBType.Value, DbInfo.DBSystemType)

                Case DbInfo.DBSystemType.Access
                    Select Case CType(cboConnType.Value, DbInfo.DBConnectionType)
                        Case DbInfo.DBConnectionType.ODBC
                            txtConnString.Text = "Driver={Microsoft Access Driver (*.mdb)};DBQ=<path to mdb(relative to the Cimera Server)>.mdb;"
                        Case DbInfo.DBConnectionType.OLEDB
                            txtConnString.Text = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=<path to mdb>.mdb"
                    End Select

                Case DbInfo.DBSystemType.SQLServer
                    Select Case CType(cboConnType.Value, DbInfo.DBConnectionType)
                        Case DbInfo.DBConnectionType.SQLCONN
                            txtConnString.Text = "server=<ServerName>;database=<DBName>;Connect Timeout=30;"
                    End Select


                Case DbInfo.DBSystemType.Oracle
                    Select Case CType(cboConnType.Value, DbInfo.DBConnectionType)
                        Case DbInfo.DBConnectionType.OracleClient
                            txtConnString.Text = "Data Source=<OracleDB>;Integrated Security=no;"
                    End Select

            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

    Private Sub mnuTemplate_Click(sender As Object, e As EventArgs)

        Try
            txtConnString.Text = CType(CType(sender, MenuItem).Tag, String)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves the connection string, both user ids and both passwords, so editing any
    ''' of them re-evaluates whether a test is possible.
    ''' </summary>
    Private Sub txtConnString_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtConnString.ValueChanged, txtQueryUserid.ValueChanged, txtQueryPassword.ValueChanged, txtUpdateUserid.ValueChanged, txtUpdatePassword.ValueChanged

        Try
            SetTestConnectionButton()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

    Private Sub cboConnType_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboConnType.ValueChanged

        Try
            SetTestConnectionButton()

            ' The template button needs a connection type to pick a template from.
            cmdTemplate.Enabled = (cboConnType.Value IsNot Nothing)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' The test stays disabled until both combos have a value and the connection string is
    ''' non-blank. The Access type needs nothing more. Every other type also needs both user ids,
    ''' while passwords are not checked.
    ''' </summary>
    Public Sub SetTestConnectionButton()

        If cboDBType.Value Is Nothing OrElse cboConnType.Value Is Nothing OrElse txtConnString.Text.Trim = "" Then
            cmdTestConn.Enabled = False
        ElseIf DirectCast(cboDBType.Value, DbInfo.DBSystemType) = DbInfo.DBSystemType.Access Then
            cmdTestConn.Enabled = True
        Else
            cmdTestConn.Enabled = (txtUpdateUserid.Text.Trim <> "" AndAlso txtQueryUserid.Text.Trim <> "")
        End If

    End Sub

    Private Sub cmdTestConn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTestConn.Click

        Try
            TestDbConnectivity(BuildMainDbInfoFromForm)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Tries a User-mode connection and then a Query-mode one with separate DBAccessor instances.
    ''' Both outcomes, plus anything Connect records itself, go into one ErrorInfo that is shown
    ''' once at the end.
    ''' </summary>
    Private Sub TestDbConnectivity(rzDbInfo As DbInfo)

        Dim zErrorInfo As New ErrorInfo

        Dim zDBAccessor As New DBAccessor(rzDbInfo, DBAccessor.ConnectionMode.User)

        ' A return above 4 adds CSU009; otherwise CSU007 is added and the connection is closed
        ' again.
        If zDBAccessor.Connect(zErrorInfo) > 4 Then
            zErrorInfo.AddError(CimeraUtilError.CSU009)
        Else
            zErrorInfo.AddError(CimeraUtilError.CSU007)
            ' Disconnect reports into a throwaway ErrorInfo, so anything raised while closing
            ' stays out of the result shown to the user.
            zDBAccessor.Disconnect(New ErrorInfo)
        End If

        ' The same sequence for Query mode, adding CSU010 or CSU008.
        zDBAccessor = New DBAccessor(rzDbInfo, DBAccessor.ConnectionMode.Query)

        If zDBAccessor.Connect(zErrorInfo) > 4 Then
            zErrorInfo.AddError(CimeraUtilError.CSU010)
        Else
            zErrorInfo.AddError(CimeraUtilError.CSU008)
            zDBAccessor.Disconnect(New ErrorInfo)
        End If

        Form_ErrorDisplay.Display(zErrorInfo)

    End Sub

    ''' <summary>
    ''' Assembles a complete CimeraDb from the controls. IsEnabled has no control on this form, so
    ''' an existing database keeps its value and a new one starts enabled.
    ''' </summary>
    Private Function BuildCimeraDbFromForm() As CimeraDb

        Dim zblnEnabled As Boolean = True
        If mzCimeraDb IsNot Nothing Then
            zblnEnabled = mzCimeraDb.IsEnabled
        End If

        Return New CimeraDb(txtDBID.Text.Trim,
                            BuildMainDbInfoFromForm(),
                            BuildReportingDbInfoFromForm(),
                            txtPlugInsMaster.Text.Trim, txtItemLibrary.Text.Trim,
                            txtSchedulerUserid.Text.Trim, zblnEnabled,
                            chkIndexing.Checked, txtIndexingDir.Text.Trim,
                            txtDescription.Text.Trim, BuildWorkingCalendarFromForm(),
                            chkReporting.Checked, txtWebUrl.Text.Trim)

    End Function

    Private Function BuildMainDbInfoFromForm() As DbInfo

        ' A blank id falls back to "TEST" so a connection can be tested before an id is typed.
        Dim zstrDBName = txtDBID.Text.Trim
        If zstrDBName = "" Then zstrDBName = "TEST"

        ' Reads SelectedItem.DataValue from both combos, so each needs a selected item or this
        ' call fails.
        Return New DbInfo(zstrDBName, DirectCast(cboDBType.SelectedItem.DataValue, DbInfo.DBSystemType), DirectCast(cboConnType.SelectedItem.DataValue, DbInfo.DBConnectionType), chkUnicode.Checked, txtConnString.Text.Trim, txtOwner.Text.Trim, txtUpdateUserid.Text.Trim, txtUpdatePassword.Text.Trim,
                          "CimeraDB.Config: [UpdateUserid]", txtQueryUserid.Text.Trim, txtQueryPassword.Text.Trim,
                          "CimeraDB.Config: [QueryUserid]")

    End Function

    Private Function BuildReportingDbInfoFromForm() As DbInfo

        ' A blank reporting connection string means no reporting database, and the Nothing
        ' returned here is passed straight into the CimeraDb constructor.
        If txtReportingConnString.Text.Trim = "" Then
            Return Nothing
        End If

        Dim zstrDBName = txtDBID.Text.Trim
        If zstrDBName = "" Then zstrDBName = "TEST (reporting)"

        ' The reporting database is always built as SQLServer over SQLCONN, whatever type the main
        ' database uses.
        Return New DbInfo(zstrDBName, DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.SQLCONN, chkReportingUnicode.Checked, txtReportingConnString.Text.Trim, txtReportingOwner.Text.Trim, txtReportingUpdateUserid.Text.Trim, txtReportingUpdatePassword.Text.Trim,
                          "CimeraDB.Config: [ReportingUpdateUserid]", txtReportingQueryUserid.Text.Trim, txtReportingQueryPassword.Text.Trim,
                          "CimeraDB.Config: [ReportingQueryUserid]")

    End Function

    Private Function BuildWorkingCalendarFromForm() As WorkingCalendar

        ' Both times are handed to CimeraTime as the raw text typed, e.g. "08:00".
        Dim zWorkingHoursStart As New CimeraTime(txtWorkingDayStart.Text)
        Dim zWorkingHoursEnd As New CimeraTime(txtWorkingDayEnd.Text)
        Return New WorkingCalendar(BuildWorkingDaysFromForm, zWorkingHoursStart, zWorkingHoursEnd, txtHolidayDates.Text)

    End Function

    Private Function BuildWorkingDaysFromForm() As String

        ' Starts from "MTWTFSS" and overwrites each unticked day with "X". With Saturday and
        ' Sunday unticked this gives "MTWTFXX", the same form Initialise reads back.
        Dim zstrWorkingDays() As Char = "MTWTFSS".ToCharArray
        For zintIndex As Integer = 0 To 6
            If Not mchkDayOfWeek(zintIndex).Checked Then
                zstrWorkingDays(zintIndex) = "X"c
            End If
        Next
        Return New String(zstrWorkingDays)

    End Function

    ''' <summary>
    ''' Only closes the form and sets no DialogResult itself, so this path does not by itself return
    ''' a changed CimeraDb through DisplayModal.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click

        Try
            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try

    End Sub

#End Region


End Class
