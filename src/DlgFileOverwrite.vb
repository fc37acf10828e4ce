''' <summary>
''' Asks the user how to handle a file conflict and reports the choice as a lowercase code string.
''' FnResult shows the form modally and blocks until it closes. Each button handler stores its code
''' in StrResult, then closes the form, which returns control to FnResult.
''' </summary>
Public Class DlgFileOverwrite
    Dim StrResult As String = ""
    ''' <summary>
    ''' Reads StrResult only after ShowDialog returns. If the window closes without a button,
    ''' StrResult keeps whatever value it last held.
    ''' </summary>
    Public Function FnResult() As String
        ShowDialog()
        Return StrResult
    End Function
    Private Sub BtnOver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOver.Click
        StrResult = "overwrite"
        Me.Close()
    End Sub
    Private Sub BtnOverAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOverAll.Click
        ' Each "all" code differs from its single-file code by the suffix "all".
        StrResult = "overwriteall"
        Me.Close()
    End Sub
    Private Sub BtnRen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRen.Click
        StrResult = "rename"
        Me.Close()
    End Sub
    Private Sub BtnRenAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRenAll.Click
        StrResult = "renameall"
        Me.Close()
    End Sub
    Private Sub BtnSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSkip.Click
        StrResult = "skip"
        Me.Close()
    End Sub
    Private Sub BtnSkipAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSkipAll.Click
        StrResult = "skipall"
        Me.Close()
    End Sub
    Private Sub BtnCancelExtrct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelExtrct.Click
        StrResult = "cancel"
        Me.Close()
    End Sub

    Private Sub DlgFileOverwrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
