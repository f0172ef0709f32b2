Public Class Form_GetAdminUserPass

    Public Shared Function DisplayModal(ByRef rstrUserID As String, ByRef rstrPassword As String) As DialogResult
        'This function
        '
        'Displays the form modally and
        'Returns the result of the modal display (OK, Cancel)
        '
        'Parameters:
        'rstrUserID	            -   userid shown initially, returns the entered userid on OK
        'rstrPassword	        -	password shown initially, returns the entered password on OK
        '
        Using zForm As New Form_GetAdminUserPass
            zForm.Initialise(rstrUserID, rstrPassword)
            Dim zDialogResult As DialogResult = zForm.ShowDialog()

            ' On Cancel the ByRef arguments keep the values the caller passed in.
            If zDialogResult = DialogResult.OK Then
                rstrUserID = zForm.txtUserid.Text
                rstrPassword = zForm.txtPassword.Text
            End If
            Return zDialogResult
        End Using
    End Function

    Private Sub Initialise(ByVal rstrUserid As String, ByVal rstrPassword As String)
        'This procedure
        '
        'initialises form's data entry controls
        '
        txtUserid.Text = rstrUserid
        ' A supplied userid is locked and skipped by Tab, so only the password needs entering.
        If txtUserid.Text <> "" Then
            txtUserid.ReadOnly = True
            txtUserid.TabStop = False
        End If
        txtPassword.Text = rstrPassword
        If txtPassword.Text <> "" Then
            ' Placing the password after OK (11) and Cancel (12) in tab order lets focus start on
            ' OK when both values are supplied.
            txtPassword.TabIndex = 99
        End If

    End Sub
    Private Sub txtUserid_ValueChanged(sender As Object, e As EventArgs) Handles txtUserid.ValueChanged
        Try
            'Ensure that Ok button is enabled only if userid is specified
            cmdOK.Enabled = (txtUserid.Text.Trim <> "")

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub
End Class
