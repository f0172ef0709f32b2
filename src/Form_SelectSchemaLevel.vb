''' <summary>
''' Lets the user pick a schema level for a named database and loads that level's schema definition.
''' DisplayModal builds the form, calls Initialise to fill the list, shows it modally, and copies
''' the chosen level and the loaded schema back to the caller only when the dialog ends with OK,
''' which the Select button sets after a load that returned 4 or less.
''' </summary>
Public Class Form_SelectSchemaLevel
    Private mzSelectedSchemaLevel As Common.SchemaLevel
    Private mzSelectedSchema As Common.DBSchema

    Public Shared Function DisplayModal(ByRef rzSelectedSchemaLevel As Common.SchemaLevel, ByRef rzSchema As Common.DBSchema, rstrDBName As String) As DialogResult
        Using frmSelSchema As New Form_SelectSchemaLevel
            Dim zDialogResult As DialogResult

            frmSelSchema.Initialise(rstrDBName)
            zDialogResult = frmSelSchema.ShowDialog

            ' On Cancel or close, the ByRef arguments keep whatever the caller passed in.
            If zDialogResult = Windows.Forms.DialogResult.OK Then
                rzSelectedSchemaLevel = frmSelSchema.mzSelectedSchemaLevel
                rzSchema = frmSelSchema.mzSelectedSchema
            End If

            Return zDialogResult
        End Using

    End Function

    Public Sub Initialise(rstrDBName As String)
        Dim zSchemaLevel As Common.SchemaLevel

        lblDatabase.Text = "Database : " & rstrDBName

        For Each zSchemaLevel In gzSchemas
            cboSchema.Items.Add(zSchemaLevel, zSchemaLevel.ToString)
        Next zSchemaLevel

        ' Preselects the last entry, which is the last level in gzSchemas; with an empty list the
        ' index is -1.
        cboSchema.SelectedIndex = cboSchema.Items.Count - 1
    End Sub

    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelect.Click
        Try

            mzSelectedSchemaLevel = cboSchema.SelectedItem.DataValue
            Dim lzErr As New Common.ErrorInfo
            Dim lintRetVal As Integer

            lintRetVal = Common.DBSchema.LoadSchema(gstrSchemaPath, mzSelectedSchemaLevel, mzSelectedSchema, lzErr)
            ' Codes 1 to 4 are shown but the choice is still accepted; above 4 the dialog stays
            ' open and nothing is returned.
            If lintRetVal > 0 Then
                Form_ErrorDisplay.Display(lzErr)
                If lintRetVal > 4 Then
                    Return
                End If
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub
End Class
