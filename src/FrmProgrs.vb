''' <summary>
''' Shows progress while work started from Form1 or FrmFileBrowser runs, and hands control back to
''' that window afterwards. StrSender names the caller ("main", "filebrowser" or "filebrowserextr"),
''' and BoolAllowExit tells the closing handler whether the work has finished. Closing is always
''' cancelled, so the form is only ever hidden. If the work is still running, closing asks whether
''' to cancel and raises the cancel flags on both forms. If the work is done, closing restores the
''' caller, or closes Form1 when BlnExitAftrWrk is set. Each show or hide also resets the progress
''' display and swaps the caller's visibility and enabled state.
''' </summary>
Public Class FrmProgrs

    Public BoolAllowExit As Boolean = False
    Public StrSender As String = "main"

    Private Sub FrmProgrs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The form instance is kept alive and reused, so a close request is always turned into
            ' either a cancel prompt or a hide.
            e.Cancel = True
            ' While the work is running, the form stays open and only the cancel flags are raised.
            If BoolAllowExit = False Then
                Dim chk As MsgBoxResult = MsgBox("Are you sure you want to Cancel the process?", _
                                                 MsgBoxStyle.YesNo)
                ' If the user requests to stop the encryption process
                If chk = MsgBoxResult.Yes Then
                    ' Tell everything on Form1 to stop
                    Form1.BlnCancelProcess = True
                    ' Tell everything on FileBrowser to stop
                    FrmFileBrowser.BlnCancel = True
                    ' Show the user that something is happening
                    LblWait.ForeColor = Color.Red
                    LblWait.Text = "Please wait, Canceling the Process..."
                End If
            Else
                ' The caller named in StrSender gets its window back before this form hides.
                If StrSender = "main" Then
                    Form1.Visible = True
                    If Form1.BlnExitAftrWrk Then
                        Try
                            ' Both closes share one Try, and any error is swallowed so that
                            ' Form1.Close still runs.
                            Form1.SrcFil.Close()
                            Form1.DestFile.Close()
                        Catch ex As Exception
                        End Try
                        Form1.Close()
                        'The program ends here; hiding below would show a new main window
                        Exit Sub
                    End If
                ElseIf StrSender = "filebrowser" Then
                    FrmFileBrowser.Visible = True
                ElseIf StrSender = "filebrowserextr" Then
                    FrmFileBrowser.Visible = True
                End If
                ' The labels are reset before hiding, so the next showing starts from "File: ".
                ' VisibleChanged reads the first character of that text.
                LblWait.Text = "Please Wait..."
                LblFile.Text = "File: "
                LblSaveTo.Text = "SaveTo: "
                Me.Hide()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmProgrs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Do Nuthin
    End Sub

    Private Sub FrmProgrs_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' Set an A-OK Color
            LblWait.ForeColor = Color.Black
            ' Reset all progress to 0%
            ProgBar1.Value = 0
            LblProgrss.Text = "Overall Progress: 0%"
            ' Chars(0) throws on empty text, and the Catch below reports it. "File: x" starts with
            ' "f", so the file label turns DarkGreen and the save label Blue. A leading "d" swaps
            ' the two colors.
            If LblFile.Text.Chars(0).ToString.ToLower = "d" Then
                LblFile.ForeColor = Color.Blue
                LblSaveTo.ForeColor = Color.DarkGreen
            Else
                LblFile.ForeColor = Color.DarkGreen
                LblSaveTo.ForeColor = Color.Blue
            End If
            Me.CenterToParent()
            ' This handler runs on both show and hide. Showing hides Form1, and for
            ' "filebrowserextr" it also disables the browser. Hiding restores whichever caller
            ' StrSender names.
            If Me.Visible Then
                Form1.Visible = False
                Me.Activate()
                If StrSender = "filebrowserextr" Then
                    FrmFileBrowser.Enabled = False
                End If
            Else
                If StrSender = "main" Then
                    Form1.Visible = True
                    Form1.Activate()
                ElseIf StrSender = "filebrowser" Then
                    FrmFileBrowser.Enabled = True
                    FrmFileBrowser.Activate()
                ElseIf StrSender = "filebrowserextr" Then
                    FrmFileBrowser.Visible = True
                    FrmFileBrowser.Enabled = True
                    FrmFileBrowser.Activate()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
