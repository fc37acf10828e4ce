Imports System.IO

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a short header message from the file at StrFilePath and shows it in FrmPasswrd, then
    ''' runs SubDecrFol on OK; every other outcome closes or shows Form1 and then closes this form.
    ''' </summary>
    Friend Sub SubPrepDecrFol()
        Try
            If FileIO.FileSystem.FileExists(StrFilePath) Then
                FrmPasswrd.LblFile.Text = "Decrypt Folder: " & StrFilePath
                FrmPasswrd.LblSaveTo.Text = "Will be opend with File Browser"

                SrcFil = New FileStream(StrFilePath, FileMode.Open, FileAccess.Read)
                ' Byte 0 is the last position of the message region and byte 1 is the shift key.
                MsgLstChr = SrcFil.ReadByte
                DecMsgK = SrcFil.ReadByte
                Dim TempMsg As String = ""

                Dim TempChr As Byte
                ' Position is 2 here; positions below DecMsgK + 2 are read but dropped, and the
                ' rest are shifted back by the key with wraparound, e.g. byte 1 with key 3 gives 1
                ' - 3 + 256 = 254.
                For I As Long = SrcFil.Position To MsgLstChr
                    TempChr = CByte(SrcFil.ReadByte)
                    If I >= DecMsgK + 2 Then
                        If TempChr - DecMsgK < 0 Then
                            TempMsg += Chr(TempChr - DecMsgK + 256)
                        Else
                            TempMsg += Chr(TempChr - DecMsgK)
                        End If
                    End If
                Next
                FrmPasswrd.TxtBxMsg.Text = TempMsg

                ' SrcFil is closed only on the cancel path, not on OK.
                If FrmPasswrd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    StrPasswrd = Form1.StrPasswrd
                    SubDecrFol()
                Else
                    Try
                        SrcFil.Close()
                    Catch ex As Exception
                    End Try
                    ' BlnExitOnClose chooses between closing Form1 and showing it again.
                    If BlnExitOnClose Then
                        Form1.Close()
                    Else
                        Form1.Show()
                    End If
                    Me.Close()
                End If

            Else
                MsgBox("Source File Not Exist")
                If BlnExitOnClose Then
                    Form1.Close()
                Else
                    Form1.Show()
                End If
                Me.Close()
            End If

        Catch ex As Exception
            ' SrcFil may be unset or already closed, so a failing Close is ignored.
            Try
                SrcFil.Close()
            Catch ex2 As Exception
            End Try
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Prepair Folder Decryption")
            If BlnExitOnClose Then
                Form1.Close()
            Else
                Form1.Show()
            End If
            Me.Close()
        End Try
    End Sub
End Class
