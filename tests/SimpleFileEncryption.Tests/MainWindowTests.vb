Imports SimpleFileEncryption

Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowLoadsWithNoArguments()
        RunSta(Sub()
                   Dim frm As Form1 = Main()
                   Assert.Equal("Simple File Encryption", frm.Text)
                   Assert.True(frm.BtnEnc.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpText()
        RunSta(Sub()
                   Main().BtnHelp.PerformClick()
                   Dim help As FrmHelp = Global.SimpleFileEncryption.My.MyProject.Forms.FrmHelp
                   ' The help form is this thread's default instance, and its text is checked only
                   ' once it shows.
                   WaitUntil(Function() help.Visible)
                   Assert.Contains("Simple File Encryption Help", help.RichTextBox1.Text)
                   Assert.Contains("/opnfol FILE", help.RichTextBox1.Text)
                   ' No raw \par may remain, so the box must show the formatted text rather than
                   ' its RTF source.
                   Assert.DoesNotContain("\par", help.RichTextBox1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsProductAndVersion()
        Dim product As String = Nothing, version As String = Nothing
        RunSta(Sub()
                   ' The answer is queued before the click so the poller takes it once the About
                   ' box is on top. Its labels are copied out and asserted after the run ends.
                   Answer(Of AboutBox1)(Sub(f)
                                            product = f.LabelProductName.Text
                                            version = f.LabelVersion.Text
                                            f.OKButton.PerformClick()
                                        End Sub)
                   Main().BtnAbout.PerformClick()
               End Sub)
        Assert.Equal("Simple File Encryption", product)
        Assert.Equal("Version 1.0.0.0", version)
    End Sub
End Class
