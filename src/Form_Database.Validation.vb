' Validates the database settings dialog when OK is clicked and, only if every check passes,
' builds a CimeraDb from the form and hands it back through mzCimeraDb with DialogResult OK. Each
' failing field is flagged through SetError, which also remembers the first flagged control so
' focus can be sent there once all checks have run. Choosing a database type in cboDBType switches
' the Unicode box and locks or unlocks the credential fields, matching which fields the OK
' validation requires. Three folder buttons share one FolderBrowserDialog, and the reporting
' connection fields drive whether the test button is enabled.
Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server


Partial Public Class Form_Database
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' meMode is compared against Update and Create in cmdOK_Click; Display is not referenced in
    ''' this code.
    ''' </summary>
    Enum DisplayMode As Integer
        Display = 0
        Update = 1
        Create = 2
    End Enum

    '-------------------------------------------------------------------------------
    ' Procedure:    cmdOK_Click
    ' Description:  Handler for Click event of OK button
    '-------------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sDBID As String
        Dim eDBType As DbInfo.DBSystemType
        Dim sWebUrl As String
        Dim tzCimeraTimeStart As CimeraTime
        Dim tzCimeraTimeEnd As CimeraTime
        Dim zCimeraDb As CimeraDb

        ' Validation failures are not exceptions; they are recorded through SetError, and only
        ' unexpected errors reach the outer Catch and the error display form.
        Try

            ' Both resets must come first, because SetError only records a control while
            ' mFirstControlInError is Nothing; a control left over from an earlier failed attempt
            ' would otherwise get the focus.
            ErrorProvider1.Clear()
            mFirstControlInError = Nothing

            sDBID = txtDBID.Text.Trim
            ' A failing check does not stop the method, so every bad field is flagged in one pass.
            If sDBID = "" Then
                SetError(txtDBID, "Mandatory field")
            End If


            'Check DBID for uniqueness
            If meMode = DisplayMode.Create OrElse (meMode = DisplayMode.Update AndAlso mzCimeraDb.DBID.ToUpper <> sDBID.ToUpper) Then
                ' This lookup is reached in Create mode, and in Update mode only when the ID
                ' differs from the loaded one ignoring case, so renaming "abc" to "ABC" does not
                ' collide with the record being edited.
                If gzCimeraDbConfigMgr.CimeraDbs.Exists(sDBID) = True Then
                    SetError(txtDBID, "This database ID is already in use")
                End If
            End If


            If txtConnString.Text.Trim = "" Then
                SetError(txtConnString, "Mandatory field")
            End If


            eDBType = cboDBType.SelectedItem.DataValue
            ' Only Oracle and SQL Server require owner, update userid and query userid, and
            ' passwords are never required; for Access these fields are blanked and made read-only
            ' by cboDBType_ValueChanged.
            If eDBType = DbInfo.DBSystemType.Oracle OrElse eDBType = DbInfo.DBSystemType.SQLServer Then
                If txtOwner.Text.Trim = "" Then
                    SetError(txtOwner, "Owner is a Mandatory field for databases of this type")
                End If

                If txtUpdateUserid.Text.Trim = "" Then
                    SetError(txtUpdateUserid, "Userid is a Mandatory field for databases of this type")
                End If


                If txtQueryUserid.Text.Trim = "" Then
                    SetError(txtQueryUserid, "Query Userid is a Mandatory field for databases of this type")
                End If


            End If


            If cboConnType.SelectedItem Is Nothing Then
                SetError(cboConnType, "Database type not set")
            End If

            sWebUrl = txtWebUrl.Text.Trim
            If sWebUrl <> "" Then
                If sWebUrl.StartsWith("HTTP://", StringComparison.OrdinalIgnoreCase) Then
                    If sWebUrl.Length < 9 Then 'Length of "HTTP://" is 7
                        SetError(txtWebUrl, "Incomplete URL")
                    End If
                ElseIf sWebUrl.StartsWith("HTTPS://", StringComparison.OrdinalIgnoreCase) Then
                    If sWebUrl.Length < 10 Then  'Length of "HTTPS://" is 8
                        SetError(txtWebUrl, "Incomplete URL")
                    End If
                Else
                    SetError(txtWebUrl, "URL must start with http:// or https://")
                End If

                'Strip trailing '/' when saving information...
                txtWebUrl.Text = sWebUrl.Trim(New Char() {"/"c})
            End If


            ' The error icon is anchored on chkSunday, which stands for the whole row of working
            ' day check boxes.
            If WorkingCalendar.IsWorkingDaysValid(BuildWorkingDaysFromForm()) = False Then
                SetError(chkSunday, "There must be at least one working day checked")
            End If


            'Check working day start time is valid
            Try
                ' On success the box is rewritten in the ShortTime form; on a CimeraTimeException
                ' the variable stays Nothing.
                tzCimeraTimeStart = New CimeraTime(txtWorkingDayStart.Text)
                txtWorkingDayStart.Text = tzCimeraTimeStart.ShortTime()
            Catch exCimeraTimeException As CimeraTimeException
                SetError(txtWorkingDayStart, "Invalid Working Day start time specified")
            End Try


            'Check working day end time is valid
            Try
                tzCimeraTimeEnd = New CimeraTime(txtWorkingDayEnd.Text)
                txtWorkingDayEnd.Text = tzCimeraTimeEnd.ShortTime()
            Catch exCimeraTimeException As CimeraTimeException
                SetError(txtWorkingDayEnd, "Invalid Working Day end time specified")
            End Try


            'If working day start and end times have both been validly set then ensure end time is after start time
            If WorkingCalendar.IsWorkingTimeValid(tzCimeraTimeStart, tzCimeraTimeEnd) = False Then
                ' An error is set only when IsWorkingTimeValid rejects the pair and the end
                ' ShortTime string does not sort after the start string; the message states that
                ' 00:00 for both means 24 hour working.
                If tzCimeraTimeEnd.ShortTime() <= tzCimeraTimeStart.ShortTime() Then
                    SetError(txtWorkingDayEnd, "Working Day end time must be after Working Day start time or both may be set to 00:00 to indicate 24 hour working")
                End If
            End If


            ' The box is replaced with the validated, sorted list only on success; a bad date
            ' leaves the text as typed and prefixes the ArgumentException message to the hint.
            Try
                'Check holiday dates
                txtHolidayDates.Text = WorkingCalendar.GetHolidaysList(WorkingCalendar.ValidateAndSortHolidays(txtHolidayDates.Text))
            Catch ex As ArgumentException
                SetError(txtHolidayDates, ex.Message + " Specify valid dates separated by commas")
            End Try

            ' Reporting fields are required only when reporting is checked; the owner is required
            ' here although the test button does not need it.
            If chkReporting.Checked Then
                If txtReportingConnString.Text.Trim = "" Then
                    SetError(txtReportingConnString, "Mandatory field")
                End If
                If txtReportingOwner.Text.Trim = "" Then
                    SetError(txtReportingOwner, "Mandatory field")
                End If
                If txtReportingUpdateUserid.Text.Trim = "" Then
                    SetError(txtReportingUpdateUserid, "Mandatory field")
                End If
                If txtReportingQueryUserid.Text.Trim = "" Then
                    SetError(txtReportingQueryUserid, "Mandatory field")
                End If
            End If

            ' Any SetError call leaves mFirstControlInError set; one message box is shown, focus
            ' goes to the earliest failing field in check order, and the dialog stays open.
            If Not mFirstControlInError Is Nothing Then
                MsgBox("One or more fields were in error")
                mFirstControlInError.Focus()
                Exit Sub
            End If


            ' The CimeraDb is built only after every check has passed.
            zCimeraDb = BuildCimeraDbFromForm()

            ' In Update mode an unchanged object leaves the dialog open and mzCimeraDb untouched;
            ' otherwise mzCimeraDb is replaced and setting DialogResult closes a dialog shown with
            ' ShowDialog.
            If meMode = DisplayMode.Update AndAlso zCimeraDb.Equals(mzCimeraDb) Then
                MsgBox("No Changes Made!")
            Else
                mzCimeraDb = zCimeraDb
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Sets the error icon and text on the control; only the first control passed in after a reset
    ''' is kept, which gives the focus order used by cmdOK_Click.
    ''' </summary>
    Public Sub SetError(ByVal rControl As System.Windows.Forms.Control, ByVal rErrMsg As String)
        ErrorProvider1.SetError(rControl, rErrMsg)
        If mFirstControlInError Is Nothing Then
            mFirstControlInError = rControl
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' Procedure:   cboDBType_ValueChanged
    ' Description: Set Unicode and lock or unlock the credential fields to match the database type
    '-------------------------------------------------------------------------------
    Private Sub cboDBType_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBType.ValueChanged

        Dim eDBType As DbInfo.DBSystemType

        Try
            eDBType = cboDBType.SelectedItem.DataValue

            ' Access forces Unicode on and locks it, and clears and locks all credential fields;
            ' Oracle and SQL Server unlock them and reset Unicode to unchecked. Switching back
            ' from Access does not restore cleared values, and any other type leaves the fields as
            ' they are.
            Select Case eDBType
                Case DbInfo.DBSystemType.Access
                    chkUnicode.Checked = True
                    chkUnicode.Enabled = False

                    txtOwner.Text = ""
                    txtOwner.ReadOnly = True
                    txtUpdateUserid.Text = ""
                    txtUpdateUserid.ReadOnly = True
                    txtUpdatePassword.Text = ""
                    txtUpdatePassword.ReadOnly = True
                    txtQueryUserid.Text = ""
                    txtQueryUserid.ReadOnly = True
                    txtQueryPassword.Text = ""
                    txtQueryPassword.ReadOnly = True

                Case DbInfo.DBSystemType.Oracle
                    chkUnicode.Checked = False
                    chkUnicode.Enabled = True

                    txtOwner.ReadOnly = False
                    txtUpdateUserid.ReadOnly = False
                    txtUpdatePassword.ReadOnly = False
                    txtQueryUserid.ReadOnly = False
                    txtQueryPassword.ReadOnly = False

                Case DbInfo.DBSystemType.SQLServer
                    chkUnicode.Checked = False
                    chkUnicode.Enabled = True

                    txtOwner.ReadOnly = False
                    txtUpdateUserid.ReadOnly = False
                    txtUpdatePassword.ReadOnly = False
                    txtQueryUserid.ReadOnly = False
                    txtQueryPassword.ReadOnly = False

            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub


    Private Sub cmdPlugins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlugins.Click
        Try
            ' FolderBrowserDialog1 is shared by the three folder buttons; seeding SelectedPath
            ' opens it at the current text, and Cancel leaves the text unchanged.
            FolderBrowserDialog1.SelectedPath = txtPlugInsMaster.Text
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtPlugInsMaster.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub


    Private Sub cmdItemLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdItemLibrary.Click
        Try
            FolderBrowserDialog1.SelectedPath = txtItemLibrary.Text
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtItemLibrary.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub cmdIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndex.Click
        Try
            FolderBrowserDialog1.SelectedPath = txtIndexingDir.Text
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtIndexingDir.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub cmdReportingTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportingTemplate.Click
        Try
            ' Overwrites any existing text with a template whose angle-bracket placeholders the
            ' user must replace.
            txtReportingConnString.Text = "server=<ServerName>;database=<DBName>;Connect Timeout=30;"
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub cmdReportingTestConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportingTestConn.Click
        Try
            ' The button is enabled only when SetTestReportingConnectionButton finds the
            ' connection string and both userids filled.
            TestDbConnectivity(BuildReportingDbInfoFromForm)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' Procedure:    txtReportingConnString_ValueChanged etc.
    '-------------------------------------------------------------------------------
    Private Sub txtReportingConnString_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReportingUpdateUserid.ValueChanged, txtReportingQueryUserid.ValueChanged, txtReportingQueryPassword.ValueChanged, txtReportingUpdatePassword.ValueChanged, txtReportingConnString.ValueChanged
        Try
            ' One handler serves five text boxes; password changes also re-evaluate the button
            ' even though passwords do not affect the result.
            SetTestReportingConnectionButton()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Public Sub SetTestReportingConnectionButton()
        ' Enabled only when the connection string, update userid and query userid are all
        ' non-blank after trimming; owner and passwords are not checked.
        cmdReportingTestConn.Enabled = txtReportingConnString.Text.Trim <> "" AndAlso txtReportingUpdateUserid.Text.Trim <> "" AndAlso txtReportingQueryUserid.Text.Trim <> ""
    End Sub

End Class
