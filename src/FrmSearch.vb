''' <summary>
''' A small search dialog whose caller reads its controls after it closes. Setting DialogResult
''' closes a form shown with ShowDialog: Search returns OK and Escape returns Cancel.
''' </summary>
Public Class FrmSearch

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub RdBtnSrchAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdBtnSrchAll.CheckedChanged
        ' This runs when RdBtnSrchAll toggles. The subfolder box is enabled only while RdBtnCurFol
        ' is checked.
        ChkBxSubDir.Enabled = RdBtnCurFol.Checked
    End Sub

    Private Sub FrmSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub FrmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Do Nthng now
    End Sub

    Private Sub TxtBxSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSearch.Enter
        TxtBxSearch.SelectAll()
    End Sub

    ''' <summary>
    ''' When the dialog opens, the previous query is selected, so typing replaces it.
    ''' </summary>
    Private Sub FrmSearch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TxtBxSearch.Focus()
        TxtBxSearch.SelectAll()
    End Sub
End Class
