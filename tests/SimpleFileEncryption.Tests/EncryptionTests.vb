Imports System.IO
Imports SimpleFileEncryption

Public Class EncryptionTests
    ''' <summary>Runs the program with a command line until its main window closes.</summary>
    Friend Shared Sub RunCommandLine(ParamArray args As String())
        ' RunSta sets the program's command line to Args before the body runs, so the form finds
        ' it when it starts.
        RunSta(Sub()
                   Dim frm As Form1 = Global.SimpleFileEncryption.My.MyProject.Forms.Form1
                   frm.Show()
                   ' WaitUntil pumps messages until the form is disposed and throws after its
                   ' default 30 seconds.
                   WaitUntil(Function() frm.IsDisposed)
               End Sub, args)
    End Sub

    Friend Shared Function EncryptedFile(dir As String, content As Byte(), pass As String, hint As String) As String
        Dim src As String = Path.Combine(dir, "a.bin")
        File.WriteAllBytes(src, content)
        ' This answer is queued before the run. With no confirmation given, Password copies Pass
        ' into the confirmation box when that box is enabled.
        Password(pass, hint:=hint)
        RunCommandLine("/enc", src, "/ext")
        Return src & ".snkef"
    End Function

    <Fact>
    Public Sub EncryptFileFromCommandLineStoresTheHint()
        Dim content As Byte() = Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray()
        ' The hint box takes at most 252 characters; the longest hint must fit as well
        For Each hint As String In {"my hint", New String("h"c, 252)}
            Dim enc As String = EncryptedFile(NewFolder(), content, "pw12", hint)
            Dim bytes As Byte() = File.ReadAllBytes(enc)
            ' The expected size is two leading bytes, then bytes(1) more bytes, one byte per hint
            ' character and 256 data bytes. For bytes(1) = 5 and "my hint" that gives 2 + 5 + 7 +
            ' 256 = 270.
            Assert.Equal(2 + bytes(1) + hint.Length + 256, bytes.Length)
            ' The last 256 bytes must differ from the input, so the data is not stored unchanged.
            Assert.NotEqual(content, bytes.Skip(bytes.Length - 256).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub DecryptFileFromCommandLineShowsHintAndRestoresBytes()
        Dim dir As String = NewFolder()
        Dim content As Byte() = Enumerable.Range(0, 1000).Select(Function(i) CByte((i * 7) Mod 256)).ToArray()
        Dim enc As String = EncryptedFile(dir, content, "pw12", "my hint")
        Dim hint As String = Nothing
        ' The hint is read before the password is typed, so it holds what the dialog showed. It is
        ' asserted only after the run ends.
        Answer(Of FrmPasswrd)(Sub(f)
                                  hint = f.TxtBxMsg.Text
                                  f.TxtBxPass.Text = "pw12"
                                  f.BtnOK.PerformClick()
                              End Sub)
        RunCommandLine("/dec", enc, "/ext")
        Assert.Equal("my hint", hint)
        Assert.Equal(content, File.ReadAllBytes(Path.Combine(dir, "(Decrypted 0) a.bin")))
    End Sub

    <Fact>
    Public Sub EncryptAndDecryptFileButtonsRoundTrip()
        Dim dir As String = NewFolder()
        Dim content As Byte() = Enumerable.Range(0, 600).Select(Function(i) CByte((i * 13) Mod 256)).ToArray()
        Dim src As String = Path.Combine(dir, "b.bin")
        File.WriteAllBytes(src, content)
        ' Answers are queued in the order the dialogs appear: source file, destination, then
        ' password. The poller takes each one only when its dialog is on top.
        RunSta(Sub()
                   Dim frm As Form1 = Main()
                   PickFile(src)
                   PickFile(Path.Combine(dir, "b.bin.snkef"))
                   Password("pw12", hint:="button hint")
                   frm.BtnEnc.PerformClick()
                   Dim progress As FrmProgrs = DirectCast(GetField(frm, "FrmDProgrs"), FrmProgrs)
                   WaitUntil(Function() Not frm.ThrEnc.IsAlive)
                   Assert.Equal("Encryption Done..!", progress.LblWait.Text)
                   progress.Close()
                   Assert.True(frm.Visible)
                   PickFile(Path.Combine(dir, "b.bin.snkef"))
                   PickFile(Path.Combine(dir, "out.bin"))
                   Password("pw12")
                   frm.BtnDecr.PerformClick()
                   ' ThrDec stays Nothing until decryption starts, so it is checked before IsAlive
                   ' is read.
                   WaitUntil(Function() frm.ThrDec IsNot Nothing AndAlso Not frm.ThrDec.IsAlive)
               End Sub)
        Assert.Equal(content, File.ReadAllBytes(Path.Combine(dir, "out.bin")))
    End Sub

    <Fact>
    Public Sub EncryptAfterDecryptAsksForTheConfirmationAgain()
        Dim dir As String = NewFolder()
        Dim enc As String = EncryptedFile(dir, New Byte() {1, 2, 3}, "pw12", "")
        Dim src As String = Path.Combine(dir, "c.bin")
        File.WriteAllBytes(src, New Byte() {4, 5, 6})
        RunSta(Sub()
                   Dim frm As Form1 = Main()
                   PickFile(enc)
                   PickFile(Path.Combine(dir, "out.bin"))
                   Password("pw12")
                   frm.BtnDecr.PerformClick()
                   WaitUntil(Function() frm.ThrDec IsNot Nothing AndAlso Not frm.ThrDec.IsAlive)
                   DirectCast(GetField(frm, "FrmDProgrs"), FrmProgrs).Close()
                   PickFile(src)
                   PickFile(src & ".snkef")
                   ' The mismatched pair only raises the message if the confirmation box is
                   ' enabled again after the decryption, since Password fills that box only then.
                   Password("pw34", "pw35")
                   Msg("Password Not Match")
                   Password("pw34")
                   frm.BtnEnc.PerformClick()
                   WaitUntil(Function() Not frm.ThrEnc.IsAlive)
               End Sub)
        ' Exactly one message box was answered in the run: the mismatch one.
        Assert.Equal(1, Messages.Count)
        ' RunSta drops leftover steps when it ends, so this answer is queued afresh for the next
        ' run.
        Password("pw34")
        RunCommandLine("/dec", src & ".snkef", "/ext")
        Assert.Equal(New Byte() {4, 5, 6}, File.ReadAllBytes(Path.Combine(dir, "(Decrypted 0) c.bin")))
    End Sub

    <Fact>
    Public Sub RefusedPasswordKeepsTheDialogOpen()
        Dim dir As String = NewFolder()
        ' All three answers go to successive showings of the password dialog in one run: empty,
        ' then mismatched, then the pw12 answer that EncryptedFile queues.
        Password("", "")
        Msg("Password Must be at least one Character long")
        Password("pw12", "pw13")
        Msg("Password Not Match")
        Dim enc As String = EncryptedFile(dir, New Byte() {1, 2, 3}, "pw12", "")
        Assert.True(File.Exists(enc))
        Assert.Equal(2, Messages.Count)
    End Sub

    <Fact>
    Public Sub EncryptFolderButtonWritesBackslashHeader()
        Dim fol As String = SampleFolder(NewFolder())
        Dim header As String = ArchiveHeader(EncryptFolder(fol, "pw12", New String("h"c, 252)), "pw12")
        ' Relative paths in the header use backslashes, for the folder entry and the file entry
        ' alike.
        Assert.Contains("fol\sub~", header)
        Assert.Contains("fol\sub\y.txt!", header)
    End Sub

    <Fact>
    Public Sub EncryptFolderFromCommandLineEndsWhenItsProgressCloses()
        Dim fol As String = SampleFolder(NewFolder())
        ' Both answers are queued before the run because nothing in the body clicks a button; the
        ' dialogs follow from the /encfol command line.
        PickFile(fol & ".snked")
        Password("pw12")
        RunSta(Sub()
                   Dim frm As Form1 = Global.SimpleFileEncryption.My.MyProject.Forms.Form1
                   frm.Show()
                   WaitUntil(Function() frm.ThrEncFol IsNot Nothing AndAlso Not frm.ThrEncFol.IsAlive)
                   DirectCast(GetField(frm, "FrmDProgrs"), FrmProgrs).Close()
                   ' Closing the progress form must end the run: the main form is disposed, and
                   ' half a second later no visible form other than a progress form remains.
                   WaitUntil(Function() frm.IsDisposed)
                   Pause(500)
                   Assert.DoesNotContain(OpenForms(), Function(f) f.Visible AndAlso Not TypeOf f Is FrmProgrs)
               End Sub, "/encfol", fol)
        Assert.Contains("fol\sub\y.txt!", ArchiveHeader(fol & ".snked", "pw12"))
    End Sub

    ''' <summary>Decodes the folder header at the end of an archive (the archive format's own rule).</summary>
    Friend Shared Function ArchiveHeader(archive As String, pass As String) As String
        Dim bytes As Byte() = File.ReadAllBytes(archive)
        Dim key As Integer = bytes(1)
        Dim text As New Text.StringBuilder
        ' The encoded text starts at index bytes(0) + 1, and the password is applied from pass(0)
        ' at that index.
        For i As Integer = bytes(0) + 1 To bytes.Length - 1
            ' Each byte has the cycling password character and the key bytes(1) subtracted. Adding
            ' 512 keeps the sum from going negative before Mod 256, e.g. byte 10, 'p' (112) and
            ' key 3 give (10 - 112 - 3 + 512) Mod 256 = 151.
            text.Append(ChrW((bytes(i) - AscW(pass((i - bytes(0) - 1) Mod pass.Length)) - key + 512) Mod 256))
        Next
        ' Only the text from the last '<' onward is returned. If there is no '<', LastIndexOf
        ' gives -1 and Substring throws.
        Return text.ToString().Substring(text.ToString().LastIndexOf("<"c))
    End Function
End Class
