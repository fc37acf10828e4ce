Imports System.IO
Imports SimpleFileEncryption

''' <summary>Check For Updates against the stand-in of stubs/update-server.sh; Register Handler.</summary>
Public Class UpdateAndHandlerTests
    <Fact>
    Public Sub CheckForUpdatesReportsTheNewerVersion()
        RunSta(Sub()
                   Msg("Please Wait Checking for Updates")
                   ' The two messages must come in this order, and the second one is answered No.
                   Msg("New Version Available (2.0 (stand-in))", "No")
                   Main().BtnUpdt.PerformClick()
                   WaitForSteps()
               End Sub)
        ' Messages(1) holds the text of the second answered box, which must name the download
        ' address.
        Assert.Contains("http://updates.example/softwares/simple_file_encryption.zip", Messages(1))
    End Sub

    <Fact>
    Public Sub RegisterAndUnregisterHandlerWriteTheirRegFiles()
        Dim reg As String = Path.Combine(Path.GetTempPath(), "SFE Reg.reg")
        Dim unreg As String = Path.Combine(Path.GetTempPath(), "SFE Unreg.reg")
        ' Deleting the files first makes sure the text read below was written by this run.
        File.Delete(reg) : File.Delete(unreg)
        RunSta(Sub()
                   ' Each button click is answered by one message, in the order of the clicks.
                   Msg("Error: Button Register Handler")
                   Msg("Error: Button Unregister Handler")
                   Dim frm As Form1 = Main()
                   frm.BtnRegHnd.PerformClick()
                   frm.BtnUnRegHnd.PerformClick()
                   WaitForSteps()
               End Sub)
        Dim text As String = File.ReadAllText(reg)
        ' The default value must hold the executable path in escaped quotes with its backslashes
        ' doubled, followed by /dec and a quoted %1.
        Assert.Contains("@=""\""" & Application.ExecutablePath.Replace("\", "\\") & "\"" /dec \""%1\"" /ext""", text)
        ' The command must not keep an unexpanded %path% variable.
        Assert.DoesNotContain("%path%", text)
        Assert.Contains("[-HKEY_CLASSES_ROOT\.snkef]", File.ReadAllText(unreg))
    End Sub
End Class
