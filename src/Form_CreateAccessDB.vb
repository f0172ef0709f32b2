' Shows a modal dialog that takes a database name and either the standard application-data
' location or a chosen folder, creates that folder if needed, and creates a new Jet database file
' there through ADOX. DisplayModal creates the form, resets its inputs, shows it, and copies the
' resulting path and name back only on OK. The OK handler sets DialogResult to OK only when
' creation returns a result at or below COMPLETEWARN. Otherwise the dialog stays open so the user
' can correct the input. Each input's ValueChanged handler calls SetOKButton, which keeps OK
' enabled only while the required inputs are filled.
Imports System.IO
Public Class Form_CreateAccessDB


    ''' <summary>
    ''' Full path, including the ".mdb" extension, set by cmdOK_Click and read by DisplayModal after
    ''' the dialog closes.
    ''' </summary>
    Private mstrFilePath As String
    ''' <summary>
    ''' Database name with any ".mdb" suffix removed.
    ''' </summary>
    Private mstrDBName As String

    ''' <summary>
    ''' The ByRef arguments are left unchanged unless the dialog returns OK.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rstrFilePath As String,
                                        ByRef rstrDBName As String) As System.Windows.Forms.DialogResult
        Using lfrm As New Form_CreateAccessDB

            lfrm.Initialise()
            DisplayModal = lfrm.ShowDialog()

            If DisplayModal = System.Windows.Forms.DialogResult.OK Then
                rstrFilePath = lfrm.mstrFilePath
                rstrDBName = lfrm.mstrDBName
            End If

        End Using

    End Function

    Private Sub Initialise()

        Me.txtFilePath.Text = ""
        Me.txtDBName.Text = ""
        Me.optLocation.Value = "STANDARD"

    End Sub

    Private Sub cmdBrowse_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowse.Click
        Try

            If (Me.FolderBrowser.ShowDialog() = DialogResult.OK) Then
                Me.txtFilePath.Text = Me.FolderBrowser.SelectedPath
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

#Region " Create Access Database "

    ''' <summary>
    ''' Returns USERCANCELLED if the user declines the replacement, FAILED if the delete or create
    ''' throws (the error is already shown), and COMPLETE otherwise.
    ''' </summary>
    Private Function CreateAccessDatabase(ByVal rstrFilePath As String) As Integer
        Dim lCatalog As ADOX.Catalog

        If File.Exists(rstrFilePath) Then
            ' Make sure that we want to overwrite the database file
            If MsgBox("Database already exists. Do you want to replace it?" & vbCrLf & "Path: " & rstrFilePath, MsgBoxStyle.YesNo, "Confirm Replace") <> MsgBoxResult.Yes Then
                Return CommandResult.USERCANCELLED
            End If

            ' Delete existing file
            Try
                File.Delete(rstrFilePath)

            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraUtilError.CSU028(rstrFilePath, ex))
                Return CommandResult.FAILED
            End Try
        End If

        ' Create new file 
        lCatalog = New ADOX.Catalog
        Try
            lCatalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & rstrFilePath & ";Jet OLEDB:Engine Type=5")

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU027(rstrFilePath, ex))
            Return CommandResult.FAILED

        Finally
            ' Drops the catalog reference on both the success and failure paths.
            lCatalog = Nothing

        End Try

        Return CommandResult.COMPLETE

    End Function

#End Region

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Try

            ' Closing a modal form without setting DialogResult makes ShowDialog return Cancel, so
            ' the caller's arguments stay untouched.
            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Dim lstrDBDir As String

        Try
            ' Read fields
            Me.mstrDBName = Me.txtDBName.Text.Trim()
            ' The suffix check ignores case, so "Sales.MDB" becomes "Sales".
            If Me.mstrDBName.ToUpper.EndsWith(".MDB") Then
                Me.mstrDBName = Me.mstrDBName.Substring(0, Me.mstrDBName.Length - 4)
            End If

            If CStr(Me.optLocation.Value) = "STANDARD" Then
                ' The name is appended straight to the standard directory, so each database gets a
                ' folder named after it, holding for example Sales.mdb.
                lstrDBDir = Globals.gstrCimeraAppDataServerDir & Me.mstrDBName
            Else
                ' Trailing backslashes are trimmed so the separator added when building the path
                ' is not doubled.
                lstrDBDir = Me.txtFilePath.Text.TrimEnd("\"c)
            End If

            ' Check / Create the directory
            Try
                If Not Directory.Exists(lstrDBDir) Then
                    Directory.CreateDirectory(lstrDBDir)
                End If

            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraUtilError.CSU026(lstrDBDir, ex))
                ' Leaves the dialog open, with no result set.
                Exit Sub
            End Try

            ' Construct complete file path
            Me.mstrFilePath = lstrDBDir & "\" & Me.mstrDBName & ".mdb"

            ' Create new access database
            If CreateAccessDatabase(Me.mstrFilePath) <= CommandResult.COMPLETEWARN Then
                ' Setting DialogResult closes the modal dialog. A cancelled overwrite or a failed
                ' create leaves it open.
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub txtFilePath_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtFilePath.ValueChanged
        Try
            SetOKButton()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub txtDBName_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtDBName.ValueChanged
        Try
            SetOKButton()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub SetOKButton()
        ' Ok button disabled unless all required fields have been filled in
        If CStr(Me.optLocation.Value) = "STANDARD" OrElse Me.txtFilePath.Text.Trim() <> "" Then
            If Me.txtDBName.Text.Trim() <> "" Then
                ' Rejects a name that is only ".mdb", which would be empty once the suffix is
                ' stripped.
                If Me.txtDBName.Text.ToUpper.Trim() <> ".MDB" Then
                    Me.cmdOK.Enabled = True
                    Exit Sub
                End If
            End If
        End If

        Me.cmdOK.Enabled = False

    End Sub

    Private Sub optLocation_ValueChanged(sender As System.Object, e As System.EventArgs) Handles optLocation.ValueChanged
        Try
            If CStr(Me.optLocation.Value) = "STANDARD" Then
                ' The standard location ignores the folder path, so the browse controls are
                ' disabled.
                Me.cmdBrowse.Enabled = False
                Me.txtFilePath.Enabled = False
                Me.lblFilePath.Enabled = False
            Else
                Me.cmdBrowse.Enabled = True
                Me.txtFilePath.Enabled = True
                Me.lblFilePath.Enabled = True
            End If
            ' The OK state depends on the location option, so it is rechecked here.
            SetOKButton()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub
End Class
