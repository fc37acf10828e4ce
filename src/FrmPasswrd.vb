Public Class FrmPasswrd
    Private BlnDecrypting As Boolean = False
    ''' <summary>
    ''' Run from FormClosing when the dialog closes with OK, not from BtnOK's Click: Mono closes a
    ''' modal form as soon as BtnOK sets its DialogResult, before the Click handlers run.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Both boxes empty is refused here. If only one is empty, the mismatch branch below
            ' catches it.
            If TxtBxPass.Text.Length = 0 AndAlso TxtBxPassCon.Text.Length = 0 Then
                MsgBox("Password Must be at least one Character long")
                'Keep the dialog open
                Me.DialogResult = Windows.Forms.DialogResult.None
            ElseIf TxtBxPass.Text <> TxtBxPassCon.Text Then
                MsgBox("Password Not Match")
                'Keep the dialog open
                Me.DialogResult = Windows.Forms.DialogResult.None
            Else
                'Export the Password and Message to Form1 before closing
                Form1.StrPasswrd = TxtBxPass.Text
                Form1.StrMsg = TxtBxMsg.Text
                Form1.BlnExt = ChkAddExt.Checked
                ChkAddExt.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Checked to False raises ChkAddExt_CheckedChanged when the box was ticked, which
    ''' strips ".snkef" from LblSaveTo. BtnOK_Click has already copied BlnExt to Form1 by then.
    ''' A refused password sets DialogResult back to None, which keeps the dialog open.
    ''' </summary>
    Private Sub FrmPasswrd_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult = Windows.Forms.DialogResult.OK Then
            BtnOK_Click(sender, e)
            e.Cancel = (DialogResult = Windows.Forms.DialogResult.None)
        End If
        'Reset the Checkbox for Managenet Interface
        If Not e.Cancel Then ChkAddExt.Checked = False
    End Sub
    Private Sub FrmPasswrd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub FrmPasswrd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The mode comes from the label prefix the caller sets, compared without case. Other
            ' text leaves the dialog as its last use left it.
            If LblFile.Text.ToLower.StartsWith("decrypt file:") Then
                LblFile.ForeColor = Color.Blue
                LblSaveTo.ForeColor = Color.DarkGreen
                ChkAddExt.Enabled = False
                ChkBxOpnFil.Enabled = True
                TxtBxPassCon.Enabled = False
                BlnDecrypting = True 'Set the Tag that Decryption performing now
            ElseIf LblFile.Text.ToLower.StartsWith("encrypt file:") Then
                LblFile.ForeColor = Color.DarkGreen
                LblSaveTo.ForeColor = Color.Blue
                ChkAddExt.Enabled = True
                ChkBxOpnFil.Enabled = False
                TxtBxPassCon.Enabled = True
                BlnDecrypting = False
            ElseIf LblFile.Text.ToLower.StartsWith("decrypt folder:") Then
                LblFile.ForeColor = Color.Blue
                LblSaveTo.ForeColor = Color.DarkGreen
                ChkAddExt.Enabled = False
                ChkBxOpnFil.Enabled = False
                TxtBxPassCon.Enabled = False
                BlnDecrypting = True 'Set the Tag that Decryption performing now
            ElseIf LblFile.Text.ToLower.StartsWith("encrypt folder:") Then
                LblFile.ForeColor = Color.DarkGreen
                LblSaveTo.ForeColor = Color.Blue
                ChkAddExt.Enabled = False
                ChkBxOpnFil.Enabled = False
                TxtBxPassCon.Enabled = True
                BlnDecrypting = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ChkAddExt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAddExt.CheckedChanged
        Try
            If ChkAddExt.Checked = True Then
                ' Only the text before the first colon is tested, so a path containing "file" or
                ' "folder" does not sway the choice. A label with no colon makes Remove(-1) throw,
                ' and the Catch shows the message.
                If LblFile.Text.ToLower.Remove(LblFile.Text.IndexOf(":")).Contains("file") = True Then
                    LblSaveTo.Text &= ".snkef"
                ElseIf LblFile.Text.ToLower.Remove(LblFile.Text.IndexOf(":")).Contains("folder") = True Then
                    LblSaveTo.Text &= ".snked"
                End If
            ElseIf LblSaveTo.Text.Contains(".") = True AndAlso LblSaveTo.Text.Remove(0, LblSaveTo.Text.LastIndexOf(".")).ToLower = ".snkef" Then
                LblSaveTo.Text = LblSaveTo.Text.Remove(LblSaveTo.Text.LastIndexOf("."))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ChkBxOpnFil_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxOpnFil.CheckedChanged
        Try
            ' This is written on every toggle, not on OK, so it still stands if the dialog is
            ' closed with Escape.
            Form1.BlnOpnFil = ChkBxOpnFil.Checked
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ChkBxShwPwrd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxShwPwrd.CheckedChanged
        If ChkBxShwPwrd.Checked = True Then
            TxtBxPass.PasswordChar = ""
            TxtBxPassCon.PasswordChar = ""
        Else
            TxtBxPass.PasswordChar = "*"
            TxtBxPassCon.PasswordChar = "*"
        End If
    End Sub

    Private Sub FrmPasswrd_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TxtBxPass.Focus()
        TxtBxPass.Select()
        Me.Activate()
    End Sub

    Private Sub TxtBxPass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPass.Enter
        TxtBxPass.SelectAll()
    End Sub

    Private Sub TxtBxPassCon_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPassCon.Enter
        TxtBxPassCon.SelectAll()
    End Sub

    ''' <summary>
    ''' While decrypting, the confirm box is disabled, so it mirrors the password to let the match
    ''' check in BtnOK_Click pass with a single entry.
    ''' </summary>
    Private Sub TxtBxPass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPass.TextChanged
        If BlnDecrypting = True Then
            TxtBxPassCon.Text = TxtBxPass.Text
        End If
    End Sub
End Class
