Imports ZalvaRen.Cimera.Common

''' <summary>
''' Shows operator messages modally: each message's id, text and diagnostics, under the icon of
''' the most severe one.
''' </summary>
Public Class Form_ErrorDisplay
    Inherits System.Windows.Forms.Form

    Friend WithEvents picSeverity As New PictureBox
    Friend WithEvents txtMessages As New TextBox
    Friend WithEvents cmdOK As New Button

    Public Shared Sub Display(ByVal rzErr As ErrorInfo)
        ' An empty list shows no dialog at all, so callers can pass an ErrorInfo without checking
        ' it first.
        If rzErr.Errors.Count = 0 Then
            Return
        End If
        ' The Using block disposes the form after ShowDialog returns, because closing a modal form
        ' only hides it.
        Using zfrm As New Form_ErrorDisplay
            zfrm.Initialise(rzErr)
            zfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Wraps the single error in a new ErrorInfo, so it gets the same empty check and layout as a
    ''' list.
    ''' </summary>
    Public Shared Sub Display(ByVal rzError As CimeraError)
        Dim zErr As New ErrorInfo
        zErr.AddError(rzError)
        Display(zErr)
    End Sub

    Private Sub Initialise(ByVal rzErr As ErrorInfo)
        Dim zText As New System.Text.StringBuilder

        Me.Text = "Cimera Server Utilities"
        Me.Icon = CType(New System.ComponentModel.ComponentResourceManager(GetType(Form_ErrorDisplay)).GetObject("$this.Icon"), Icon)
        Me.ClientSize = New Size(560, 300)
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen

        ' Errors (above 4) outrank warnings (above 1), which outrank information.
        If rzErr.HighestCode > 4 Then
            picSeverity.Image = My.Resources._Error
        ElseIf rzErr.HighestCode > 1 Then
            picSeverity.Image = My.Resources.Warning
        Else
            picSeverity.Image = My.Resources.Information
        End If
        picSeverity.SetBounds(12, 12, 32, 32)
        picSeverity.SizeMode = PictureBoxSizeMode.CenterImage

        For Each zError As CimeraError In rzErr.Errors
            zText.AppendLine(zError.MessageID & " " & zError.MessageText)
            If zError.Diagnostics <> "" Then
                zText.AppendLine(zError.Diagnostics)
            End If
            zText.AppendLine()
        Next
        ' TrimEnd drops the blank line left after the last message. The first Replace turns bare
        ' LF into CRLF, which a multiline TextBox needs to break lines. It also turns existing
        ' CRLF into CR CR LF, which the second Replace undoes.
        txtMessages.Text = zText.ToString.TrimEnd.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)
        txtMessages.Multiline = True
        txtMessages.ReadOnly = True
        txtMessages.ScrollBars = ScrollBars.Vertical
        ' On the 560 by 300 client area the text spans x 56 to 548 and y 12 to 252. The button
        ' below ends at 548, 287, which leaves a 12-pixel right margin that the anchors keep on
        ' resizing.
        txtMessages.SetBounds(56, 12, 492, 240)
        txtMessages.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        cmdOK.Text = "&OK"
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.SetBounds(473, 264, 75, 23)
        cmdOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        Me.Controls.AddRange(New Control() {picSeverity, txtMessages, cmdOK})
        ' OK serves as both accept and cancel button, so Enter and Esc each close the dialog with
        ' DialogResult.OK.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdOK
    End Sub

End Class
