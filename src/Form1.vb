Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Password whose character codes are added to the data bytes in turn by the workers. Each
    ''' button action resets it to empty, and so does every run that finishes, fails or stops at the
    ''' free-space check.
    ''' </summary>
    Public StrPasswrd As String
    ''' <summary>
    ''' Plain message stored in the preamble of every output file, where it can be read without the
    ''' password. Its length limits the random filler count so that the first preamble byte still
    ''' fits in a byte.
    ''' </summary>
    Public StrMsg As String
    ''' <summary>
    ''' Command-line verb without its slash: "enc", "dec", "opnfol" or "encfol". It stays empty when
    ''' the first argument matches no verb, and TmrExit_Tick reads it to choose which worker thread
    ''' to wait for.
    ''' </summary>
    Dim StrWork As String = ""
    Dim StrFilePath As String = ""
    Dim StrFolPath As String = ""
    ''' <summary>
    ''' Destination path. When it is empty, the prepare methods ask for one with SavFil1; a preset
    ''' value, as in command-line mode, skips that dialog. While BlnExt is True it holds the name
    ''' without its extension until the password form has closed.
    ''' </summary>
    Dim StrSavePath As String = ""

    ''' <summary>
    ''' When True, the prepare methods tick FrmPasswrd.ChkAddExt and append ".snkef" (".snked" for
    ''' folders) to StrSavePath after the password form. It is set by the /ext switch or when the
    ''' chosen save name already ends in that extension.
    ''' </summary>
    Public BlnExt As Boolean = False
    ''' <summary>
    ''' When True, SubDecr starts the decrypted file with its associated program, unless the run was
    ''' cancelled.
    ''' </summary>
    Public BlnOpnFil As Boolean = False
    ''' <summary>
    ''' Set only by Form1_Load when arguments are present. It keeps this form hidden and makes any
    ''' cancel close the form or end the process.
    ''' </summary>
    Public BlnExitAftrWrk As Boolean = False
    ''' <summary>
    ''' Workers read it after each written byte and reset it to False when they report the
    ''' cancellation.
    ''' </summary>
    Public BlnCancelProcess As Boolean = False  'Boolean value, used to know whether cancel button pressed or not, while En/Decrypting a file
    ''' <summary>
    ''' Sum of all file lengths under the folder, totalled in SubPrepEncrFol. SubEncrFol then adds
    ''' the preamble length plus 10 and uses the result as the overall progress denominator.
    ''' </summary>
    Public IntFolderSize As Long = 0
    Public IntFilesCount As Integer = 0
    ''' <summary>
    ''' Shared source stream. SubPrepDecr opens and closes it to read the preamble, each worker
    ''' reopens it, and every catch block closes it again.
    ''' </summary>
    Public SrcFil As FileStream
    ''' <summary>
    ''' Opened in Append mode by every worker, so any existing file at the destination must already
    ''' be gone when the worker starts.
    ''' </summary>
    Public DestFile As FileStream 'This is required in order to cancel the process 
    ''' <summary>
    ''' Single progress window, created with this form and reused for every run. Form1_Load shows
    ''' and hides it once, so its handle exists before any worker calls Invoke on it.
    ''' </summary>
    Dim FrmDProgrs As New FrmProgrs()
    ''' <summary>
    ''' Raised by TmrProgress_Tick and cleared by a worker after it pushes one UI update. This holds
    ''' progress redraws to at most one per tick instead of one per byte.
    ''' </summary>
    Dim BlnChkProgress As Boolean = False
    Public ThrEnc As Threading.Thread   'This is for encryption thread
    Public ThrDec As Threading.Thread   'This is for decryption thread
    Public ThrEncFol As Threading.Thread   'This is for encrypt folder thread

    ''' <summary>
    ''' Runs on the thread started by BtnUpdt_Click. The downloaded text holds three fields
    ''' separated by "=": major version, display text and download location. Example: "5=Release
    ''' 5=somewhere" gives tmpver "5", tmpvertxt "Release 5" and tmplink "somewhere", and the prompt
    ''' appears only if 5 exceeds the running major version. A non-numeric first field makes CInt
    ''' throw, which ends in the catch message.
    ''' </summary>
    Private Sub ChkForUpdate()
        Try
            'Check for internet connection,
            'Download File,
            'Get download link
            'read current version
            'Show window
            Dim tmpstr As String
            Dim tmplink As String
            Dim tmpver As String
            Dim tmpvertxt As String
            ' A leftover copy is removed first because DownloadFile does not overwrite an existing
            ' target by default and would throw.
            If FileIO.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Temp & "\simple_file_encryption.txt") Then
                FileIO.FileSystem.DeleteFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\simple_file_encryption.txt")
            End If
            If My.Computer.Network.IsAvailable Then
                My.Computer.Network.DownloadFile("http://updates.example/softwares/versions/simple_file_encryption.txt", My.Computer.FileSystem.SpecialDirectories.Temp & "\simple_file_encryption.txt")
                tmpstr = FileIO.FileSystem.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\simple_file_encryption.txt")
                tmpver = tmpstr.Remove(tmpstr.IndexOf("="))
                If CInt(tmpver) > My.Application.Info.Version.Major Then
                    ' Drops the version and its "=", leaving "text=link". The text ends at the
                    ' next "=", and the link is whatever follows the last "=".
                    tmpstr = tmpstr.Remove(0, tmpstr.IndexOf("=") + 1)
                    tmpvertxt = tmpstr.Remove(tmpstr.IndexOf("="))
                    tmplink = tmpstr.Remove(0, tmpstr.LastIndexOf("=") + 1)
                    If MsgBox("New Version Available (" & tmpvertxt & ")" & vbCrLf & vbCrLf _
                              & "You can download it from:" & vbCrLf & tmplink & vbCrLf & vbCrLf _
                              & "Do you want to open link in your default browser?", vbYesNoCancel) = vbYes Then
                        Process.Start(tmplink)
                    End If
                Else
                    MsgBox("You have the latest version of Simple File Encryption!")
                End If
            Else
                MsgBox("Internet connection not available" & vbCrLf & "Please Check your internet connection and try again", , "Check For Updates - Simple File Encryption")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: CheckForUpdate")
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clears values left by an earlier run, including the password form's boxes. On a chosen file
    ''' it empties StrSavePath, so SubPrepEncr asks for a destination.
    ''' </summary>
    Private Sub BtnEnc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnc.Click
        Try
            StrPasswrd = ""
            StrMsg = ""
            BlnExt = False 'Default, do not remove any Extension from Save file
            BlnOpnFil = False 'Default, do not open Decrypted file
            FrmPasswrd.TxtBxMsg.Text = ""
            FrmPasswrd.TxtBxPass.Text = ""
            FrmPasswrd.TxtBxPassCon.Text = ""
            OpnFil1.Title = "Select File To Encrypt"
            If OpnFil1.ShowDialog = DialogResult.OK Then
                StrFilePath = OpnFil1.FileName
                StrSavePath = ""
                SubPrepEncr()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Encrypt Button")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and needs StrFilePath set, plus StrSavePath when a caller wants to
    ''' skip the save dialog. It settles the destination and password through dialogs, checks free
    ''' space, and only then starts SubEncr on ThrEnc. Each cancel is simply an early return with no
    ''' thread started.
    ''' </summary>
    Private Sub SubPrepEncr()
        Try
            If Not FileIO.FileSystem.FileExists(StrFilePath) Then
                MsgBox("Source File Not Exist: " & StrFilePath)
                Exit Sub
            End If
            SavFil1.Title = "Save Encrypted File"
            ' Suggests the source name plus ".snkef" as the default save name.
            SavFil1.FileName = StrFilePath & ".snkef"
            ' Repeats until a destination is accepted. Clearing StrSavePath inside the loop sends
            ' the user back to the save dialog on the next pass.
            Do
                If StrSavePath = "" Then
                    If Not SavFil1.ShowDialog = DialogResult.OK Then
                        Exit Sub
                    End If
                    ' A chosen name ending in ".snkef", in any letter case, is stored without it
                    ' and BlnExt is set, so the password form shows the box ticked. Example:
                    ' "C:\a\doc.txt.SNKEF" becomes "C:\a\doc.txt" here and "C:\a\doc.txt.snkef"
                    ' after the password form.
                    If SavFil1.FileName.Contains(".") Then
                        If SavFil1.FileName.Remove(0, SavFil1.FileName.LastIndexOf(".")).ToLower = ".snkef" Then
                            StrSavePath = SavFil1.FileName.Remove(SavFil1.FileName.LastIndexOf("."))
                            BlnExt = True
                        Else
                            StrSavePath = SavFil1.FileName
                        End If
                    Else
                        StrSavePath = SavFil1.FileName
                    End If
                End If
                FrmPasswrd.LblFile.Text = "Encrypt File: " & StrFilePath
                FrmPasswrd.LblSaveTo.Text = "SaveTo: " & StrSavePath
                If BlnExt Then
                    FrmPasswrd.ChkAddExt.Checked = True
                Else
                    FrmPasswrd.ChkAddExt.Checked = False
                End If
                ' Closing the password form without OK abandons the run; in command-line mode the
                ' hidden form is closed too.
                If Not FrmPasswrd.ShowDialog = DialogResult.OK Then
                    If BlnExitAftrWrk Then
                        Me.Close()
                    End If
                    Exit Sub
                End If
                ' BlnExt is read again after the password form has closed, so its value at this
                ' point decides the final name.
                If BlnExt Then StrSavePath = StrSavePath & ".snkef"
                ' Compared only after the extension has been added, because the final name is what
                ' must differ from the source.
                If StrFilePath = StrSavePath Then
                    MsgBox("Source File and Destination File can not be same, " & vbCrLf & _
                           "Select another Destination File to save.")
                    StrSavePath = ""
                Else
                    ' The existing file is deleted because SubEncr appends to the destination;
                    ' left in place, the new output would follow the old bytes. Declining the
                    ' overwrite clears the path and returns to the save dialog.
                    If FileIO.FileSystem.FileExists(StrSavePath) Then
                        If MsgBox("File Already Exist, Do you want to overwrite it?", vbYesNo) = vbYes Then
                            FileIO.FileSystem.DeleteFile(StrSavePath)
                            Exit Do
                        Else
                            StrSavePath = ""
                        End If
                    Else
                        Exit Do
                    End If
                End If
            Loop
            Do
                ' The first character of the destination path is taken as the drive. Source length
                ' is the bound because the output is the source plus a preamble of at most 256
                ' bytes. Retry re-measures, so space can be freed before pressing it.
                If FileIO.FileSystem.GetFileInfo(StrFilePath).Length > FileIO.FileSystem.GetDriveInfo(StrSavePath(0)).AvailableFreeSpace Then
                    If MsgBox("Not enough free space on the destination Drive", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        Continue Do
                    End If
                    StrPasswrd = ""
                    StrMsg = ""
                    Exit Sub
                Else
                    Exit Do
                End If
            Loop
            ' The worker is created STA. TmrProgress is started before the worker begins, so ticks
            ' already arrive while the first bytes are processed.
            ThrEnc = New Threading.Thread(AddressOf SubEncr)
            ThrEnc.SetApartmentState(Threading.ApartmentState.STA)
            TmrProgress.Start() 'Started before the worker, which stops it when done
            ThrEnc.Start()
        Catch ex As Exception
            ' A failure here happens before any worker runs, yet the shared progress window is
            ' still marked closable and given the failure text.
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Encryption Failed," & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Prepair For Encryption")
        End Try
    End Sub

    ''' <summary>
    ''' Body of ThrEnc. Output layout: byte 0 holds the index of the last preamble byte and byte 1
    ''' holds the random count R. Then come R filler bytes, then the message with each character
    ''' shifted by R, then each source byte plus R and the current password character code, all
    ''' modulo 256. Example: R 10 and message "Hi" give byte 0 = 13; filler fills positions 2 to 11,
    ''' the message sits at 12 and 13, and data starts at 14.
    ''' </summary>
    Private Sub SubEncr()
        Try
            Dim SrcByt As Byte
            ' BoolAllowExit stays False for the whole run and is set back to True on every end
            ' path: success, cancel or failure.
            FrmDProgrs.BoolAllowExit = False
            BlnCancelProcess = False
            ' These property writes come straight from the worker thread; they are accepted
            ' because Form1_Load turned off cross-thread call checks.
            FrmDProgrs.LblWait.Text = "Please Wait, Encrypting File..."
            FrmDProgrs.LblFile.Text = "Encrypt File: " & StrFilePath
            FrmDProgrs.LblSaveTo.Text = "SaveTo: " & StrSavePath
            FrmDProgrs.ProgBar1.Value = 0
            FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
            FrmDProgrs.StrSender = "main"
            FrmDProgrs.Invoke(New MethodInvoker(AddressOf FrmDProgrs.Show)) 'Shown by the thread that owns it
            SrcFil = New FileStream(StrFilePath, FileMode.Open, FileAccess.Read)
            Dim PassCounter As Integer = 0
            ' Append does not truncate, which is why SubPrepEncr deletes a file the user agreed to
            ' overwrite.
            DestFile = New FileStream(StrSavePath, FileMode.Append)
            Dim Rndm As New Random()
            ' Random.Next excludes its upper bound, so R is at most 253 minus the message length
            ' and byte 0 stays at most 254. With a 254-character message both bounds are 0, R is 0
            ' and byte 0 is 255. A longer message makes Next throw, which lands in the catch.
            Dim RndmNo As Integer = Rndm.Next(0, 254 - StrMsg.Length) 'Byte 1 below must stay within 255
            DestFile.WriteByte(CType(RndmNo + StrMsg.Length + 1, Byte)) 'Byte 1
            DestFile.WriteByte(CType(RndmNo, Byte)) 'Byte 2
            ' Filler values run from 0 to 253. They make the message and data start at a position
            ' that varies from file to file.
            For Counter As Integer = 1 To RndmNo
                DestFile.WriteByte(CType(Rndm.Next(0, 254), Byte)) 'Random bytes
            Next
            For Each tmpchr As Char In StrMsg   'Store the message
                ' Shifts each character code by R and wraps at 256. Example: "A" (65) with R 200
                ' gives 265, written as 9; SubPrepDecr subtracts R and adds 256 when the result is
                ' negative.
                If Asc(tmpchr) + RndmNo > 255 Then
                    DestFile.WriteByte(CType(Asc(tmpchr) + RndmNo - 256, Byte))
                Else
                    DestFile.WriteByte(CType(Asc(tmpchr) + RndmNo, Byte))
                End If
            Next
            ' Exactly Length bytes are read, so ReadByte never returns -1 here. An empty source
            ' skips the loop and leaves only the preamble.
            For LongCounter As Long = 0 To SrcFil.Length - 1 'Start
                SrcByt = CType(SrcFil.ReadByte, Byte)
                ' The sum can reach 255 + 255 + 253, so up to two subtractions of 256 bring it
                ' back into a byte. Example: byte 200, password char "z" (122) and R 250 give 572,
                ' then 316, then 60. SubDecr reverses it: 60 - 122 - 250 = -312, plus 256 is -56,
                ' plus 256 is 200.
                If SrcByt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo > 255 Then
                    If SrcByt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 > 255 Then
                        DestFile.WriteByte(CType(SrcByt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 - 256, Byte))
                    Else
                        DestFile.WriteByte(CType(SrcByt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256, Byte))
                    End If
                Else
                    DestFile.WriteByte(CType(SrcByt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo, Byte))
                End If
                ' Cycles the password index from 0 to length - 1 across the whole file. An empty
                ' password makes Chars(0) throw on the first byte, which ends in the catch.
                If PassCounter >= StrPasswrd.Length - 1 Then
                    PassCounter = 0
                Else
                    PassCounter += 1
                End If
                ' Checked after the byte is written, so a cancelled run leaves the bytes written
                ' so far in the destination file.
                If BlnCancelProcess Then Exit For   'If cancel pressed then exit the for loop
                ' Percentage is read position over length; for example, 3,000 of 12,000 bytes
                ' shows 25.
                If BlnChkProgress Then
                    'Update Progress bar and Label after 2 seconds
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.ProgBar1.Value = CType(((SrcFil.Position * 100) / SrcFil.Length), Integer)
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
                    End Sub))
                    BlnChkProgress = False
                End If
            Next
            ' Stops the tick source and clears a flag that may have been raised after the last
            ' check, so the next run starts clean.
            TmrProgress.Stop()
            BlnChkProgress = False
            SrcFil.Close()
            DestFile.Close()
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            ' This block runs on the progress window's thread; it reads BlnCancelProcess to pick
            ' the final text, then resets it.
            If Not BlnCancelProcess Then
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
                FrmDProgrs.LblWait.Text = "Encryption Done..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.DarkGreen
            Else
                FrmDProgrs.LblWait.Text = "Encryption Cancelled..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
                BlnCancelProcess = False
            End If
            End Sub))
        Catch ex As Exception
            ' Mirrors the normal end path: clears the password and message, frees the progress
            ' window and closes both streams, ignoring a close that fails. TmrExit is stopped too,
            ' so after a failure in command-line mode the form is not closed by the timer.
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Encryption Failed," & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            Try
                SrcFil.Close()
                DestFile.Close()
            Catch exp As Exception
            End Try
            BlnChkProgress = False
            TmrProgress.Stop()
            TmrExit.Stop()
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Encryption")
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' UI-thread counterpart of SubPrepEncr. It reads the unencrypted preamble so the password form
    ''' can show the stored message before the password is given. It then settles overwrite and free
    ''' space and starts SubDecr on ThrDec. No extension is added or removed here, so command-line
    ''' callers compute the final name themselves.
    ''' </summary>
    Private Sub SubPrepDecr()
        Try
            If Not FileIO.FileSystem.FileExists(StrFilePath) Then
                MsgBox("Source File Not Exist")
                Exit Sub
            End If
            SavFil1.Title = "Save Decrypted File"   'Select Save location in prepair function
            Do
                If StrSavePath = "" Then
                    If Not SavFil1.ShowDialog = DialogResult.OK Then
                        Exit Sub
                    Else
                        StrSavePath = SavFil1.FileName
                    End If
                End If
                ' Rejecting the same path clears it and restarts the loop at the save dialog.
                If StrFilePath = StrSavePath Then
                    StrSavePath = ""
                    MsgBox("Source File and Destination File can not be same, " & vbCrLf & "Select another Destination File to save")
                    Continue Do
                End If
                FrmPasswrd.LblFile.Text = "Decrypt File: " & StrFilePath
                FrmPasswrd.LblSaveTo.Text = "SaveTo: " & StrSavePath
                SrcFil = New FileStream(StrFilePath, FileMode.Open, FileAccess.Read)
                ' Byte 0 is the last preamble index and byte 1 is R. Counter starts at 2, matching
                ' the stream position, and runs to byte 0's value inclusive, so it visits every
                ' filler and message byte; only positions from R + 2 on are kept. Example: bytes
                ' 13 and 10 mean filler at 2 to 11 and message at 12 to 13.
                Dim MsgCount As Long = SrcFil.ReadByte  'This is number of bytes containing message 'Byte 1
                Dim RandomNo As Integer = SrcFil.ReadByte   'This is the only random byte count for the password compare 'Byte 2
                Dim Msgtxt As String = ""
                For Counter As Long = SrcFil.Position To MsgCount
                    Dim RndmByt As Byte = CType(SrcFil.ReadByte, Byte)
                    If Counter >= RandomNo + 2 Then
                        ' Undoes the shift: a stored 9 with R 200 gives -191, and adding 256 gives
                        ' 65, which is "A".
                        If RndmByt - RandomNo < 0 Then
                            Msgtxt &= Chr(RndmByt - RandomNo + 256)
                        Else
                            Msgtxt &= Chr(RndmByt - RandomNo)
                        End If
                    End If
                Next
                FrmPasswrd.TxtBxMsg.Text = Msgtxt
                ' Closed before the dialog so the file is not held open while the user types;
                ' SubDecr reopens it.
                SrcFil.Close()
                If FrmPasswrd.ShowDialog = DialogResult.OK Then
                    ' Deleting is required for the same reason as in encryption: SubDecr appends
                    ' to the destination.
                    If FileIO.FileSystem.FileExists(StrSavePath) Then
                        If MsgBox("File Already Exist, Do you want to overwrite it?", vbYesNo) = vbYes Then
                            FileIO.FileSystem.DeleteFile(StrSavePath)
                            Exit Do
                        Else
                            StrSavePath = ""
                        End If
                    Else
                        Exit Do
                    End If
                Else
                    ' End stops the whole process at once in command-line mode, without the normal
                    ' form closing.
                    If BlnExitAftrWrk Then
                        End
                    End If
                    Exit Sub
                End If
            Loop
            Do
                ' The output is the source minus its preamble, so the source length is never
                ' smaller than what will be written.
                If FileIO.FileSystem.GetFileInfo(StrFilePath).Length > FileIO.FileSystem.GetDriveInfo(StrSavePath(0)).AvailableFreeSpace Then
                    If MsgBox("Not enough free space on the destination Drive", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        Continue Do
                    End If
                    StrPasswrd = ""
                    StrMsg = ""
                    Exit Sub
                Else
                    Exit Do
                End If
            Loop
            ThrDec = New Threading.Thread(AddressOf SubDecr)
            ThrDec.SetApartmentState(Threading.ApartmentState.STA)
            TmrProgress.Start() 'Started before the worker, which stops it when done
            ThrDec.Start()
        Catch ex As Exception
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Decrypting Failed.." & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            ' The stream can still be open here if reading the preamble threw.
            If SrcFil IsNot Nothing Then SrcFil.Close()
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Prepair Decryption")
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Body of ThrDec. It skips the preamble using byte 0, then subtracts the current password
    ''' character code and R from each remaining byte. The output is always the source length minus
    ''' the preamble, whatever password is given.
    ''' </summary>
    Private Sub SubDecr()
        Try
            Dim SrcByt As Byte
            FrmDProgrs.BoolAllowExit = False
            BlnCancelProcess = False
            FrmDProgrs.LblWait.Text = "Please Wait, Decrypting File..."
            FrmDProgrs.LblFile.Text = "Decrypt File: " & StrFilePath
            FrmDProgrs.LblSaveTo.Text = "SaveTo: " & StrSavePath
            FrmDProgrs.StrSender = "main"
            FrmDProgrs.Invoke(New MethodInvoker(AddressOf FrmDProgrs.Show)) 'Shown by the thread that owns it
            SrcFil = New FileStream(StrFilePath, FileMode.Open, FileAccess.Read) 'Open the encrypted file
            Dim PassCounter As Integer = 0
            Dim MsgCount As Long = SrcFil.ReadByte  'This is number of bytes containing message 'Byte 1
            Dim RandomNo As Integer = SrcFil.ReadByte 'This is the only random byte count for the password compare 'Byte 2
            ' Reads and discards positions 2 through byte 0's value, leaving the stream on the
            ' first data byte.
            For Counter As Long = SrcFil.Position To MsgCount
                SrcFil.ReadByte()
            Next
            DestFile = New FileStream(StrSavePath, FileMode.Append)
            For LongCounter As Long = SrcFil.Position To SrcFil.Length - 1
                SrcByt = CType(SrcFil.ReadByte, Byte)
                ' Inverse of the encryption sum. The difference can drop to 0 - 255 - 255, so up
                ' to two additions of 256 are needed.
                If SrcByt - Asc(StrPasswrd.Chars(PassCounter)) - RandomNo < 0 Then
                    If SrcByt - Asc(StrPasswrd.Chars(PassCounter)) - RandomNo + 256 < 0 Then
                        DestFile.WriteByte(CType(SrcByt - Asc(StrPasswrd.Chars(PassCounter)) - RandomNo + 256 + 256, Byte))
                    Else
                        DestFile.WriteByte(CType(SrcByt - Asc(StrPasswrd.Chars(PassCounter)) - RandomNo + 256, Byte))
                    End If
                Else
                    DestFile.WriteByte(CType(SrcByt - Asc(StrPasswrd.Chars(PassCounter)) - RandomNo, Byte))
                End If
                ' The index starts at 0 on the first data byte, matching SubEncr, and must advance
                ' identically or every later byte decodes differently.
                If PassCounter >= StrPasswrd.Length - 1 Then
                    PassCounter = 0
                Else
                    PassCounter += 1
                End If
                If BlnCancelProcess Then Exit For   'If cancel pressed then exit the for loop
                ' Progress is output length over input length, so it stays slightly under 100
                ' because of the preamble; the final update sets 100.
                If BlnChkProgress Then
                    'Update Progress bar and Label after 2 seconds
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.ProgBar1.Value = CType(((DestFile.Length * 100) / SrcFil.Length), Integer)
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
                    End Sub))
                    BlnChkProgress = False
                End If
            Next
            TmrProgress.Stop()
            BlnChkProgress = False
            SrcFil.Close()
            DestFile.Close()
            ' The decrypted file is started only after both streams are closed and only when the
            ' run was not cancelled.
            If BlnOpnFil And Not BlnCancelProcess Then Process.Start(StrSavePath)
            FrmDProgrs.BoolAllowExit = True
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            If Not BlnCancelProcess Then
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
                FrmDProgrs.LblWait.Text = "Decryption Done..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.DarkGreen
            Else
                FrmDProgrs.LblWait.Text = "Decryption Cancelled..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
                BlnCancelProcess = False
            End If
            End Sub))
        Catch ex As Exception
            ' Clears the password and message, marks the window closable, closes what it can and
            ' stops TmrExit, so a failed command-line run stays open to show the message.
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Decrypting Failed.." & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            Try
                SrcFil.Close()
                DestFile.Close()
            Catch exp As Exception
            End Try
            TmrExit.Stop()
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Decrypting")
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same reset as BtnEnc_Click, then SubPrepDecr asks for the destination because StrSavePath is
    ''' emptied.
    ''' </summary>
    Private Sub BtnDecr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDecr.Click
        Try
            StrPasswrd = ""
            StrMsg = ""
            BlnExt = False   'Default, Do not remove any file extension from save file name
            BlnOpnFil = False
            FrmPasswrd.TxtBxMsg.Text = ""
            FrmPasswrd.TxtBxPass.Text = ""
            FrmPasswrd.TxtBxPassCon.Text = ""
            OpnFil1.Title = "Select File To Decrypt"
            If OpnFil1.ShowDialog = DialogResult.OK Then
                StrFilePath = OpnFil1.FileName
                StrSavePath = ""
                SubPrepDecr()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Decrypt Button")
        End Try
    End Sub

    ''' <summary>
    ''' Without arguments it only prepares the window. With arguments it runs one hidden job: the
    ''' first argument picks the verb, "/ext" and "/opn" may appear at any position, and the second
    ''' argument is the file or folder. Setting BlnExitAftrWrk turns every cancel into closing the
    ''' form or ending the process.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = My.Application.Info.Title
            ' Lets the worker threads set label and progress properties directly; only Show and
            ' the grouped updates go through Invoke.
            CheckForIllegalCrossThreadCalls = False
            ' Showing and then hiding creates the window handle that FrmDProgrs.Invoke requires
            ' before any worker calls it.
            FrmDProgrs.Show()
            FrmDProgrs.Hide()
            If My.Application.CommandLineArgs.Count = 0 Then
                Exit Sub
            End If
            Me.Visible = False
            If My.Application.CommandLineArgs(0).ToLower = "/enc" Then
                StrWork = "enc"
            ElseIf My.Application.CommandLineArgs(0).ToLower = "/dec" Then
                StrWork = "dec"
            ElseIf My.Application.CommandLineArgs(0).ToLower = "/opnfol" Then
                StrWork = "opnfol"
            ElseIf My.Application.CommandLineArgs(0).ToLower = "/encfol" Then
                StrWork = "encfol"
            End If
            ' Contains compares whole arguments exactly, so the switch must be written "/ext" in
            ' lower case, unlike the verb.
            If My.Application.CommandLineArgs.Contains("/ext") Then
                BlnExt = True
            Else
                BlnExt = False
            End If
            If My.Application.CommandLineArgs.Contains("/opn") Then 'Open the file after Decryption
                BlnOpnFil = True
            Else
                BlnOpnFil = False
            End If
            FrmPasswrd.ChkBxOpnFil.Checked = BlnOpnFil
            StrFilePath = ""
            StrSavePath = ""
            BlnExitAftrWrk = True
            If StrWork.ToLower = "enc" Then
                ' With /ext, StrSavePath is set without ".snkef" because SubPrepEncr appends it.
                ' If "name.snkef" exists, a numbered prefix is tried from 0 up. Example: with
                ' "C:\d\a.txt.snkef" and "C:\d\(0) a.txt.snkef" present, Counter ends at 1 and the
                ' output is "C:\d\(1) a.txt.snkef".
                If BlnExt Then
                    If FileIO.FileSystem.FileExists(My.Application.CommandLineArgs(1) & ".snkef") Then
                        Dim Counter As Integer = 0
                        Dim dirnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).DirectoryName & "\"
                        Dim filnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).Name
                        Do
                            If FileIO.FileSystem.FileExists(dirnm & "(" & Counter & ") " & filnm & ".snkef") Then
                                Counter = Counter + 1
                            Else
                                Exit Do
                            End If
                        Loop
                        StrFilePath = My.Application.CommandLineArgs(1)
                        StrSavePath = dirnm & "(" & Counter & ") " & filnm
                        SubPrepEncr()
                    Else
                        StrFilePath = My.Application.CommandLineArgs(1)
                        ' Same text as the source for now; SubPrepEncr adds ".snkef" before
                        ' comparing, so the two differ.
                        StrSavePath = My.Application.CommandLineArgs(1)
                        SubPrepEncr()
                    End If
                ElseIf BlnExt = False Then
                    ' StrSavePath is still empty, so the save dialog is shown.
                    StrFilePath = My.Application.CommandLineArgs(1)
                    SubPrepEncr()
                End If
                ' TmrExit closes the hidden form once ThrEnc has ended.
                TmrExit.Start()
            ElseIf StrWork.ToLower = "dec" Then
                If BlnExt Then  'Check for Extension of file to decrypt
                    ' A path with no dot gives LastIndexOf -1, and Remove then throws into the
                    ' Load catch. For a ".snkef" file the target is the name without it; if that
                    ' name exists, "(Decrypted n) " is prefixed with the first free n. Example:
                    ' "C:\d\a.txt.snkef" with "C:\d\a.txt" present gives "C:\d\(Decrypted 0)
                    ' a.txt" if that name is free.
                    If My.Application.CommandLineArgs(1).Remove(0, My.Application.CommandLineArgs(1).LastIndexOf(".")).ToLower = ".snkef" Then 'File has .snkef extension
                        If FileIO.FileSystem.FileExists(My.Application.CommandLineArgs(1).Remove(My.Application.CommandLineArgs(1).LastIndexOf("."))) Then
                            Dim Counter As Integer = 0
                            Dim dirnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).DirectoryName & "\"
                            Dim filnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).Name
                            filnm = filnm.Remove(filnm.LastIndexOf("."))
                            Do
                                If FileIO.FileSystem.FileExists(dirnm & "(Decrypted " & Counter & ") " & filnm) Then
                                    Counter = Counter + 1
                                Else
                                    Exit Do
                                End If
                            Loop
                            StrFilePath = My.Application.CommandLineArgs(1)
                            StrSavePath = dirnm & "(Decrypted " & Counter & ") " & filnm
                            SubPrepDecr()
                        Else
                            StrFilePath = My.Application.CommandLineArgs(1)
                            StrSavePath = My.Application.CommandLineArgs(1).Remove(My.Application.CommandLineArgs(1).LastIndexOf("."))
                            SubPrepDecr()
                        End If
                    Else
                        ' A file without the ".snkef" extension keeps its full name behind the
                        ' numbered prefix; for example, "b.dat" becomes "(Decrypted 0) b.dat".
                        Dim Counter As Integer = 0
                        Dim dirnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).DirectoryName & "\"
                        Dim filnm As String = FileIO.FileSystem.GetFileInfo(My.Application.CommandLineArgs(1)).Name
                        Do
                            If FileIO.FileSystem.FileExists(dirnm & "(Decrypted " & Counter & ") " & filnm) Then
                                Counter = Counter + 1
                            Else
                                Exit Do
                            End If
                        Loop
                        StrFilePath = My.Application.CommandLineArgs(1)
                        StrSavePath = dirnm & "(Decrypted " & Counter & ") " & filnm
                        SubPrepDecr()
                    End If
                Else
                    StrFilePath = My.Application.CommandLineArgs(1)
                    SubPrepDecr()
                End If
                TmrExit.Start()
            ElseIf StrWork.ToLower = "encfol" Then
                If FileIO.FileSystem.DirectoryExists(My.Application.CommandLineArgs(1)) Then
                    StrPasswrd = ""
                    StrMsg = ""
                    BlnExt = False   'Default, Do not remove any file extension from save file name
                    BlnOpnFil = False
                    FrmPasswrd.TxtBxPass.Text = ""
                    FrmPasswrd.TxtBxPassCon.Text = ""
                    FrmPasswrd.TxtBxMsg.Text = ""
                    StrFolPath = My.Application.CommandLineArgs(1)
                    StrSavePath = ""
                    ' The save dialog opens in the folder's parent directory.
                    SavFil1.InitialDirectory = FileIO.FileSystem.GetDirectoryInfo(My.Application.CommandLineArgs(1)).Parent.FullName
                    SavFil1.FileName = My.Application.CommandLineArgs(1) & ".snked"
                    SubPrepEncrFol()
                Else
                    MsgBox("The directory does not exist")
                    End
                End If
            ElseIf StrWork.ToLower = "opnfol" Then
                If FileIO.FileSystem.FileExists(My.Application.CommandLineArgs(1)) Then
                    StrPasswrd = ""
                    StrMsg = ""
                    BlnExt = False   'Default, Do not remove any file extension from save file name
                    BlnOpnFil = False
                    FrmPasswrd.TxtBxMsg.Text = ""
                    FrmPasswrd.TxtBxPass.Text = ""
                    FrmPasswrd.TxtBxPassCon.Text = ""
                    ' The archive path is handed to FrmFileBrowser with BlnExitOnClose set, and
                    ' its SubPrepDecrFol continues from there.
                    Me.Hide()
                    FrmFileBrowser.BlnExitOnClose = True
                    FrmFileBrowser.StrFilePath = My.Application.CommandLineArgs(1)
                    FrmFileBrowser.SubPrepDecrFol()
                Else
                    MsgBox("The file does not exist")
                    End
                End If
            Else
                ' Reached when the first argument matched no verb and StrWork is still empty.
                MsgBox("No valid command received, Exiting")
                End
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Load")
        End Try
    End Sub

    ''' <summary>
    ''' Polls the thread of the command-line job and closes the hidden form once it has ended. If
    ''' that thread field was never assigned, IsAlive throws and the catch closes the form after the
    ''' message.
    ''' </summary>
    Private Sub TmrExit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrExit.Tick
        Try
            If StrWork.ToLower = "enc" Then
                If Not ThrEnc.IsAlive Then
                    Me.Close()
                End If
            ElseIf StrWork.ToLower = "dec" Then
                If Not ThrDec.IsAlive Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub BtnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbout.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub LblTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblTitle.Click

    End Sub

    Private Sub PicTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicTitle.Click

    End Sub

    ''' <summary>
    ''' In command-line mode any attempt to show the form is undone at once, so only the dialogs and
    ''' progress window appear.
    ''' </summary>
    Private Sub Form1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If BlnExitAftrWrk Then
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the registry script resource with this executable's path, writes it to Temp and opens
    ''' it, leaving the import to the program Windows associates with .reg files. Backslashes are
    ''' doubled because .reg string values escape them: "C:\App\x.exe" becomes "C:\\App\\x.exe".
    ''' </summary>
    Private Sub BtnRegHnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRegHnd.Click
        Try
            Dim RegText As String
            RegText = My.Resources.Register__snkef_Extension_Simple_File_Encryption 'Content saved in Register__snkef_Extension_Simple_File_Encryption resource
            RegText = RegText.Replace("%path%", Application.ExecutablePath.Replace("\", "\\")) '%path% string is replaced with exe file path
            File.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE Reg.reg", RegText) 'Save in temp dir
            Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE Reg.reg") 'Execute in os
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Button Register Handler")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the unregister script to Temp unchanged and opens it the same way.
    ''' </summary>
    Private Sub BtnUnRegHnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUnRegHnd.Click
        Try
            Dim UnRegText As String = My.Resources.Unregister__snkef_Extension_Simple_File_Encryption
            File.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE Unreg.reg", UnRegText)
            Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE Unreg.reg")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Button Unregister Handler")
        End Try
    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' ChkForUpdate runs on its own thread so the download does not block this form; that thread
    ''' shows its own message boxes.
    ''' </summary>
    Private Sub BtnUpdt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdt.Click
        Try
            MsgBox("Please Wait Checking for Updates" & vbCrLf & "Message box will be shown if update is available")
            Dim ThrUpdate As New Threading.Thread(AddressOf ChkForUpdate) 'Creating a new thread
            ThrUpdate.Start() 'Thread Start
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Button Update")
        End Try
    End Sub

    ''' <summary>
    ''' Only raises a flag; the running worker notices it between bytes, makes one Invoke update and
    ''' clears it.
    ''' </summary>
    Private Sub TmrProgress_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrProgress.Tick
        ' Update the progress bar every 2 seconds
        ' Because 0% progress proves that wrong password or corrupted file
        Try
            BlnChkProgress = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Folder counterpart of SubPrepEncr. It settles the archive name and password, then totals the
    ''' size and count of every file under StrFolPath, subfolders included. After checking free
    ''' space against that total, it starts SubEncrFol on ThrEncFol.
    ''' </summary>
    Private Sub SubPrepEncrFol()
        'Encrypt Folder
        Try
            If Not FileIO.FileSystem.DirectoryExists(StrFolPath) Then
                MsgBox("Source Folder Not Exist: " & StrFolPath)
                Exit Sub
            End If
            SavFil1.Title = "Save Encrypted Folder"
            ' The filter applies to the first dialog and is cleared afterwards, so later uses of
            ' the shared SavFil1 are not limited to ".snked".
            SavFil1.Filter = "*.snked|*.snked"
            SavFil1.FileName = FileIO.FileSystem.GetDirectoryInfo(StrFolPath).Name
            Do
                If StrSavePath = "" Then
                    If SavFil1.ShowDialog = DialogResult.OK Then
                        ' Strips the last extension and sets BlnExt, so ".snked" is added back
                        ' after the password form. Example: "D:\bk\Photos.snked" becomes
                        ' "D:\bk\Photos", then "D:\bk\Photos.snked" again. A chosen name with no
                        ' dot makes Remove throw into the catch.
                        StrSavePath = SavFil1.FileName.Remove(SavFil1.FileName.LastIndexOf("."))
                        BlnExt = True
                    Else
                        If BlnExitAftrWrk Then
                            End
                        End If
                        Exit Sub
                    End If
                End If
                SavFil1.Filter = ""
                FrmPasswrd.LblFile.Text = "Encrypt Folder: " & StrFolPath
                FrmPasswrd.LblSaveTo.Text = "SaveTo: " & StrSavePath
                If BlnExt Then
                    FrmPasswrd.ChkAddExt.Checked = True
                Else
                    FrmPasswrd.ChkAddExt.Checked = False
                End If
                If Not FrmPasswrd.ShowDialog = DialogResult.OK Then
                    If BlnExitAftrWrk Then
                        End
                    End If
                    Exit Sub
                End If
                If BlnExt Then StrSavePath = StrSavePath & ".snked"
                ' Deleted first because SubEncrFol appends to the destination.
                If FileIO.FileSystem.FileExists(StrSavePath) Then
                    If MsgBox("File Already Exist, Do you want to overwrite it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        FileIO.FileSystem.DeleteFile(StrSavePath)
                        Exit Do
                    Else
                        StrSavePath = ""
                    End If
                Else
                    Exit Do
                End If
            Loop
            IntFolderSize = 0
            IntFilesCount = 0
            ' Walks every file under the folder; the total feeds both the space check below and
            ' the overall progress denominator.
            For Each Fl As String In FileIO.FileSystem.GetFiles(StrFolPath, FileIO.SearchOption.SearchAllSubDirectories) 'Counting all the files size and number
                IntFolderSize += FileIO.FileSystem.GetFileInfo(Fl).Length
                IntFilesCount += 1
            Next
            Do
                If IntFolderSize > FileIO.FileSystem.GetDriveInfo(StrSavePath(0)).AvailableFreeSpace Then
                    If MsgBox("Not enough free space on the destination Drive", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        Continue Do
                    End If
                    StrPasswrd = ""
                    StrMsg = ""
                    Exit Sub
                Else
                    Exit Do
                End If
            Loop
            ThrEncFol = New Threading.Thread(AddressOf SubEncrFol)
            ThrEncFol.SetApartmentState(Threading.ApartmentState.STA)
            TmrProgress.Start() 'Started before the worker, which stops it when done
            ThrEncFol.Start()
        Catch ex As Exception
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Encryption Failed," & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Prepair For Encryption")
        End Try
    End Sub

    ''' <summary>
    ''' Body of ThrEncFol. It writes the same preamble as SubEncr, then each file's encrypted bytes
    ''' back to back, then an encrypted text header describing the folders and files. The header
    ''' ends with "&gt;" and the offset where it begins. The password index is never reset between
    ''' files or before the header, so each byte depends on its place in the whole archive.
    ''' </summary>
    Private Sub SubEncrFol()
        'Encrypt Folder
        'Store size in long format for large files
        Try
            Dim Byt As Byte
            Dim SrcLng As Long
            FrmDProgrs.BoolAllowExit = False
            BlnCancelProcess = False
            FrmDProgrs.LblWait.Text = "Please Wait, Encrypting Folder..."
            FrmDProgrs.LblFile.Text = "Encrypt Folder: " & StrFolPath
            FrmDProgrs.LblSaveTo.Text = "SaveTo: " & StrSavePath
            FrmDProgrs.ProgBar1.Value = 0
            FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
            FrmDProgrs.StrSender = "main"
            FrmDProgrs.Invoke(New MethodInvoker(AddressOf FrmDProgrs.Show)) 'Shown by the thread that owns it
            Dim PassCounter As Integer = 0
            DestFile = New FileStream(StrSavePath, FileMode.Append)
            Dim Rndm As New Random()
            Dim RndmNo As Integer = Rndm.Next(0, 254 - StrMsg.Length) 'Byte 1 below must stay within 255
            DestFile.WriteByte(CType(RndmNo + StrMsg.Length + 1, Byte)) 'Byte 1
            DestFile.WriteByte(CType(RndmNo, Byte)) 'Byte 2
            For Counter As Integer = 1 To RndmNo
                DestFile.WriteByte(CType(Rndm.Next(0, 254), Byte)) 'Random bytes
            Next
            For Each tmpchr As Char In StrMsg   'Store the message
                If Asc(tmpchr) + RndmNo > 255 Then
                    DestFile.WriteByte(CType(Asc(tmpchr) + RndmNo - 256, Byte))
                Else
                    DestFile.WriteByte(CType(Asc(tmpchr) + RndmNo, Byte))
                End If
            Next
            Dim FileCount As Integer = 0
            Dim Head As String = ""
            ' Length of the parent part of the folder path, so removing it leaves paths starting
            ' with the folder's own name. Example: "C:\data\Photos" (14 characters) minus "Photos"
            ' (6) gives 8, turning "C:\data\Photos\Trips\x.jpg" into "Photos\Trips\x.jpg".
            Dim HeadLen As Integer = FileIO.FileSystem.GetDirectoryInfo(StrFolPath).FullName.Length - FileIO.FileSystem.GetDirectoryInfo(StrFolPath).Name.Length
            'Encrypting and storing the folder creation time and Attributes
            'Creating the header for the folder: <FolderPath~FolderCreationTime~FolderAttributes|SubFolderPath-1~CreationTime-1~Attributes-1|
            'Will have some issues in Large folders, which have more than 18 digits count for total files size
            'The header always separates paths with "\", whatever the file system returns
            Head &= "<" & StrFolPath.Remove(0, HeadLen) & "~" & FileIO.FileSystem.GetFileInfo(StrFolPath).CreationTimeUtc & "~" & CType(FileIO.FileSystem.GetFileInfo(StrFolPath).Attributes, Integer) & "|"
            ' Each subfolder adds its relative path, UTC creation time and attribute number.
            ' Concatenating a Date formats it with the current culture's date settings.
            For Each Fl As String In FileIO.FileSystem.GetDirectories(StrFolPath, FileIO.SearchOption.SearchAllSubDirectories)
                Head &= Fl.Remove(0, HeadLen).Replace(Path.DirectorySeparatorChar, "\"c) & "~" & FileIO.FileSystem.GetDirectoryInfo(Fl).CreationTimeUtc & "~" & CType(FileIO.FileSystem.GetDirectoryInfo(Fl).Attributes, Integer) & "|"
            Next
            'Calculating and storing the folder Length/Size at a Temp location, then adding them to the folder size and then writing to the encrypted file
            IntFolderSize += DestFile.Length + 10
            'Creating File Name Header for files: FilePath-1!StartPos-1~EndPos-1~FileCreationTime-1~FileLastWriteTime-1~FileAttributes-1|FilePath-2!StartPos-2~EndPos-2~FileCreationTime-2~FileLastWriteTime-2~FileAttributes-2|
            For Each Fl As String In FileIO.FileSystem.GetFiles(StrFolPath, FileIO.SearchOption.SearchAllSubDirectories)
                ' The label and file bar are reset through Invoke on the progress window's thread
                ' before the file is opened.
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.LblFile.Text = "Current File: " & FileIO.FileSystem.GetFileInfo(Fl).Name
                FrmDProgrs.ProgBarFile.Value = 0
                FrmDProgrs.LblProgrssFile.Text = "Current File Progress: " & "0" & "%"
                End Sub))
                ' FileShare.Read lets other programs keep reading the file while it is encrypted.
                SrcFil = New FileStream(Fl, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' Start is the current output length, which is the offset of the file's first
                ' encrypted byte, and end is inclusive. Example: a 300-byte output and a
                ' 1,000-byte file give "!300~1299"; an empty file gets an end one below its start.
                Dim LenStr As Long = DestFile.Length + SrcFil.Length - 1
                With FileIO.FileSystem.GetFileInfo(Fl)
                    Head &= Fl.Remove(0, HeadLen).Replace(Path.DirectorySeparatorChar, "\"c) & "!" & DestFile.Length & "~" & LenStr & "~" & .CreationTimeUtc & "~" & .LastWriteTimeUtc & "~" & CType(.Attributes, Integer) & "|"
                End With
                ' Same modulo-256 arithmetic as SubEncr, with PassCounter continuing from the
                ' previous file.
                For SrcLng = 0 To SrcFil.Length - 1
                    Byt = CType(SrcFil.ReadByte, Byte)
                    If Byt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo > 255 Then
                        If Byt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 > 255 Then
                            DestFile.WriteByte(CType(Byt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 - 256, Byte))
                        Else
                            DestFile.WriteByte(CType(Byt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256, Byte))
                        End If
                    Else
                        DestFile.WriteByte(CType(Byt + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo, Byte))
                    End If
                    If PassCounter >= StrPasswrd.Length - 1 Then
                        PassCounter = 0
                    Else
                        PassCounter += 1
                    End If
                    ' GoTo Done skips the remaining files and the header, so a cancelled archive
                    ' holds only the preamble and the data written so far.
                    If BlnCancelProcess Then
                        GoTo Done
                    End If
                    If BlnChkProgress Then
                        BlnChkProgress = False
                        FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                        ' The denominator leaves out the header text, so the ratio can pass 100
                        ' near the end and is clamped.
                        If ((DestFile.Length * 100) / IntFolderSize) > 100 Then
                            FrmDProgrs.ProgBar1.Value = 100
                        Else
                            FrmDProgrs.ProgBar1.Value = CType(((DestFile.Length * 100) / IntFolderSize), Integer)
                        End If
                        FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & FileCount & "/" & IntFilesCount & ")"
                        ' File progress is bytes done over this file's length, which is above zero
                        ' whenever this loop runs.
                        FrmDProgrs.ProgBarFile.Value = CType(((SrcLng * 100) / SrcFil.Length), Integer)
                        FrmDProgrs.LblProgrssFile.Text = "Current File Progress: " & FrmDProgrs.ProgBarFile.Value & "%"
                        End Sub))
                    End If
                Next
                ' Counted once the file is fully written; the label shows it as finished over
                ' total files.
                FileCount += 1
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                If ((DestFile.Length * 100) / IntFolderSize) > 100 Then
                    FrmDProgrs.ProgBar1.Value = 100
                Else
                    FrmDProgrs.ProgBar1.Value = CType(((DestFile.Length * 100) / IntFolderSize), Integer)
                End If
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & FileCount & "/" & IntFilesCount & ")"
                FrmDProgrs.ProgBarFile.Value = 100
                FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 100%"
                End Sub))
                SrcFil.Close()
            Next
            'Encrypting and saving the header file into the encrypted file
            Head &= ">" & DestFile.Length
            ' Header characters get the same formula and running password index as the data. The
            ' ">" field appended just before holds the output length at that moment, which is the
            ' offset where the encrypted header starts.
            For Counter As Integer = 0 To Head.Length - 1
                If Asc(Head(Counter)) + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo > 255 Then
                    If Asc(Head(Counter)) + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 > 255 Then
                        DestFile.WriteByte(CType(Asc(Head.Chars(Counter)) + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256 - 256, Byte))
                    Else
                        DestFile.WriteByte(CType(Asc(Head.Chars(Counter)) + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo - 256, Byte))
                    End If
                Else
                    DestFile.WriteByte(CType(Asc(Head.Chars(Counter)) + Asc(StrPasswrd.Chars(PassCounter)) + RndmNo, Byte))
                End If
                If PassCounter >= StrPasswrd.Length - 1 Then
                    PassCounter = 0
                Else
                    PassCounter += 1
                End If
                If BlnCancelProcess Then
                    Exit For
                End If
                If BlnChkProgress Then
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    If ((DestFile.Length * 100) / IntFolderSize) > 100 Then
                        FrmDProgrs.ProgBar1.Value = 100
                    Else
                        FrmDProgrs.ProgBar1.Value = CType(((DestFile.Length * 100) / IntFolderSize), Integer)
                    End If
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & FileCount & "/" & IntFilesCount & ")"
                    End Sub))
                    BlnChkProgress = False
                End If
            Next
' Both the finished and the cancelled paths arrive here; the closes are wrapped separately so one
' failure does not skip the other.
Done:
            Try
                SrcFil.Close()
            Catch ex As Exception
                'Catching for when no file is read
            End Try
            Try
                DestFile.Close()
            Catch exp1 As Exception
            End Try
            ' Stops the tick source and clears any pending flag before reporting the end.
            TmrProgress.Stop()
            BlnChkProgress = False
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            If Not BlnCancelProcess Then
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: 100% (" & FileCount & "/" & IntFilesCount & ")"
                FrmDProgrs.LblWait.Text = "Encryption Done..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.DarkGreen
            Else
                FrmDProgrs.LblWait.Text = "Encryption Cancelled..!"
                FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
                BlnCancelProcess = False
            End If
            End Sub))
        Catch ex As Exception
            ' Besides the usual cleanup, the message includes the stack trace; TmrExit is stopped
            ' so a command-line run stays open to show it.
            StrPasswrd = ""
            StrMsg = ""
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.LblWait.Text = "Encryption Failed," & vbCrLf & ex.Message
            FrmDProgrs.LblWait.ForeColor = System.Drawing.Color.Red
            Try
                SrcFil.Close()
            Catch exp As Exception
            End Try
            Try
                DestFile.Close()
            Catch exp1 As Exception
            End Try
            BlnChkProgress = False
            TmrProgress.Stop()
            TmrExit.Stop()
            MsgBox(ex.Message & ex.StackTrace & vbCrLf & vbCrLf & "Error: Encryption Folder")
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clears values left by an earlier run, then hands the chosen folder to SubPrepEncrFol with an
    ''' empty destination, so the save dialog is shown.
    ''' </summary>
    Private Sub BtnEncFol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEncFol.Click
        'Encrypt Folder
        Try
            StrPasswrd = ""
            StrMsg = ""
            BlnExt = False   'Default, Do not remove any file extension from save file name
            BlnOpnFil = False
            FrmPasswrd.TxtBxPass.Text = ""
            FrmPasswrd.TxtBxPassCon.Text = ""
            FrmPasswrd.TxtBxMsg.Text = ""
            If FolDlgEncFol.ShowDialog = DialogResult.OK Then
                StrFolPath = FolDlgEncFol.SelectedPath
                StrSavePath = ""
                SubPrepEncrFol()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Error: Encrypt Folder Button")
        End Try
    End Sub

    ''' <summary>
    ''' Hides this form and passes the chosen archive to FrmFileBrowser, whose SubPrepDecrFol takes
    ''' over.
    ''' </summary>
    Private Sub BtnDecFol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDecFol.Click
        'Decrypt Folder
        Try
            StrPasswrd = ""
            StrMsg = ""
            BlnExt = False   'Default, Do not remove any file extension from save file name
            BlnOpnFil = False
            FrmPasswrd.TxtBxMsg.Text = ""
            FrmPasswrd.TxtBxPass.Text = ""
            FrmPasswrd.TxtBxPassCon.Text = ""
            OpnFil1.Title = "Select File To Decrypt"
            If OpnFil1.ShowDialog = DialogResult.OK Then
                Me.Hide()
                FrmFileBrowser.StrFilePath = OpnFil1.FileName
                FrmFileBrowser.SubPrepDecrFol()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Decrypt Folder Button")
        End Try
    End Sub

    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        FrmHelp.Show()
    End Sub
End Class
