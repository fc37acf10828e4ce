Imports SimpleFileEncryption

Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowLoadsWithNoArguments()
        RunSta(Sub()
                   Dim main As Form1 = Global.SimpleFileEncryption.My.MyProject.Forms.Form1
                   main.Show()
                   WaitUntil(Function() main.Visible)
                   Assert.Equal("Simple File Encryption", main.Text)
                   Assert.True(main.BtnEnc.Visible)
               End Sub)
    End Sub
End Class
