Imports System.IO
Imports System.Text
Imports System.Threading

Partial Public Class FrmFileBrowser
    Inherits Form

    ''' <summary>
    ''' Opens the archive held in SrcFil with StrPasswrd and rebuilds TreeView1 from the directory
    ''' list stored inside it. The file ends with a marker byte followed by the list's start offset,
    ''' written as text. The method first finds the marker in the file's tail. It then decodes the
    ''' offset text that follows the marker. Finally it decodes the bytes from that offset up to the
    ''' marker as UTF-8 and parses them into tree nodes. Each failure path closes SrcFil where
    ''' possible and shows the same message.
    ''' </summary>
    Private Sub SubDecrFol()

        Try
            ' Holding the lock on SrcFil stops other code that locks the same stream from moving
            ' its Position between the seeks and reads below.
            SyncLock (SrcFil)

                Dim StrDecrMsg As String = ""
                StrDirListStart = ""
                Dim StrDirListStartNum As String = ""
                Dim PassIndx = 0

                Dim TmpEndPos As Integer = 0

                ' Only the last 100 bytes, or the whole file if it is shorter, are searched for
                ' the marker, so the marker and the offset text must both lie in that tail.
                If SrcFil.Length >= 100 Then
                    SrcFil.Position = SrcFil.Length - 100
                    TmpEndPos = 99
                Else
                    SrcFil.Position = 0
                    TmpEndPos = CInt(SrcFil.Length - 1)
                End If

                ' PassIndx is (Position - MsgLstChr - 1) modulo the password length, written as x
                ' - (x \ L) * L. This makes the key character depend only on the byte's offset,
                ' not on where reading starts. Example: Position 1000, MsgLstChr 9 and length 8
                ' give x = 990, 990 \ 8 = 123, 123 * 8 = 984, so PassIndx = 6. The same formula is
                ' applied before each later read.
                PassIndx = CInt(SrcFil.Position - MsgLstChr - 1 - ((SrcFil.Position - MsgLstChr - 1) \ (StrPasswrd.Length)) * StrPasswrd.Length)

                For i As Integer = 0 To TmpEndPos Step 1
                    TmpByt = CByte(SrcFil.ReadByte)
                    ' A byte decodes as byte - key char code - DecMsgK, brought back into 0..255
                    ' by adding 256 once or twice. Example: byte 10, char code 97, DecMsgK 5 gives
                    ' -92, and adding 256 gives 164. Two additions are needed only when the result
                    ' is below -256: 10 - 200 - 100 = -290, then -34, then 222.
                    If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK < 0 Then
                        If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 < 0 Then
                            If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 + 256 = 62 Then
                                ' After ReadByte, Position already points past the matched byte,
                                ' so the stored value is the offset just after the marker. Later
                                ' matches overwrite earlier ones, so the last marker in the tail
                                ' wins.
                                StrDirListStartNum = CStr(SrcFil.Position)
                            End If
                        Else
                            If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 = 62 Then
                                StrDirListStartNum = CStr(SrcFil.Position)
                            End If
                        End If
                    Else
                        If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK = 62 Then
                            StrDirListStartNum = CStr(SrcFil.Position)
                        End If
                    End If

                    ' The key index wraps to 0 after the last password character, so it keeps
                    ' matching the offset-based value for each following byte.
                    If PassIndx >= StrPasswrd.Length - 1 Then
                        PassIndx = 0
                    Else
                        PassIndx += 1
                    End If
                Next

                'Getting startposition information
                If StrDirListStartNum = "" Or String.IsNullOrEmpty(StrDirListStartNum) Or Not IsNumeric(StrDirListStartNum) Then
                    ' No marker was found in the tail, which means a wrong password or a damaged
                    ' file. The stream is closed, any close error is ignored, and the user is
                    ' told.
                    Try
                        SrcFil.Close()
                    Catch ex As Exception
                    End Try
                    MsgBox("Invalid Password or Corrupted File, Please check the Password and try again")
                Else

                    ' Everything from just after the marker to the end of the file is decoded into
                    ' characters. That text must be numeric, because it is used as the start
                    ' offset of the directory list.
                    SrcFil.Position = CLng(StrDirListStartNum)
                    PassIndx = CInt(SrcFil.Position - MsgLstChr - 1 - ((SrcFil.Position - MsgLstChr - 1) \ (StrPasswrd.Length)) * StrPasswrd.Length)

                    For i As Long = SrcFil.Position To SrcFil.Length - 1 Step 1
                        TmpByt = CByte(SrcFil.ReadByte)
                        If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK < 0 Then
                            If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 < 0 Then
                                StrDirListStart &= Chr(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 + 256)
                            Else
                                StrDirListStart &= Chr(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256)
                            End If
                        Else
                            StrDirListStart &= Chr(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK)
                        End If

                        If PassIndx >= StrPasswrd.Length - 1 Then
                            PassIndx = 0
                        Else
                            PassIndx += 1
                        End If
                    Next i

                    ' A wrong password normally yields non-numeric garbage here, so this is the
                    ' second check after the marker search.
                    If StrDirListStart = "" Or String.IsNullOrEmpty(StrDirListStart) Or Not IsNumeric(StrDirListStart) Then
                        Try
                            SrcFil.Close()
                        Catch ex As Exception
                        End Try
                        MsgBox("Invalid Password or Corrupted File, Please check the Password and try again")
                    Else

                        Dim BytDirListByte As New List(Of Byte)
                        ' The list spans StrDirListStart up to and including the marker byte,
                        ' because the loop count is StrDirListStartNum - StrDirListStart and
                        ' StrDirListStartNum is one past the marker. Example: list at 500 and
                        ' marker at 819 give StrDirListStartNum 820, so 320 bytes (500 through
                        ' 819) are read.
                        SrcFil.Position = CLng(StrDirListStart)
                        PassIndx = CInt(SrcFil.Position - MsgLstChr - 1 - ((SrcFil.Position - MsgLstChr - 1) \ (StrPasswrd.Length)) * StrPasswrd.Length)

                        For i As Double = 0 To CDbl(StrDirListStartNum) - CDbl(StrDirListStart) - 1 Step 1
                            TmpByt = CByte(SrcFil.ReadByte)
                            If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK < 0 Then
                                If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 < 0 Then
                                    BytDirListByte.Add(CByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 + 256))
                                Else
                                    BytDirListByte.Add(CByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256))
                                End If
                            Else
                                BytDirListByte.Add(CByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK))
                            End If

                            If PassIndx >= StrPasswrd.Length - 1 Then
                                PassIndx = 0
                            Else
                                PassIndx += 1
                            End If
                        Next i

                        ' The bytes are collected and decoded together, not through Chr one at a
                        ' time, so names stored as multi-byte UTF-8 sequences come back intact.
                        StrDecrMsg = Encoding.UTF8.GetString(BytDirListByte.ToArray)


                        ' A valid list starts with "<" and contains ">"; any other result is
                        ' treated as a wrong password.
                        If StrDecrMsg.StartsWith("<") AndAlso StrDecrMsg.Contains(">") Then
                            ' The Remove index is taken from the string before Replace runs.
                            ' Subtracting 1 makes up for the leading "<" that Replace drops, so
                            ' the cut lands on ">" and removes it and everything after. Example:
                            ' "<a|b>x" becomes "a|b>x"; ">" was at index 4, so Remove(3) leaves
                            ' "a|b".
                            StrDecrMsg = StrDecrMsg.Replace("<", "").Remove(StrDecrMsg.LastIndexOf(">") - 1)

                            'Filling up the view
                            TreeView1.BeginUpdate()
                            ' The root node is keyed and labelled "\". Its Tag holds the archive's
                            ' UTC creation time plus "~16", in the same "~"-separated form as
                            ' other folder tags.
                            TreeView1.Nodes.Clear()
                            TreeView1.Nodes.Add("\", "\").ImageKey = "0folder"
                            TreeView1.Nodes.Item("\").SelectedImageKey = "0folder"
                            TreeView1.Nodes.Item("\").Tag = FileIO.FileSystem.GetFileInfo(StrFilePath).CreationTimeUtc & "~16"

                            ' These counters feed only the status label set after the tree is
                            ' built.
                            Dim TmpNumTotFils = 0
                            Dim TmpNumTotFolds = 0

                            Dim TmpTreNodeOld As TreeNode
                            ' Entries are separated by "|". An entry is one of four kinds: a path
                            ' whose parts are split by "\"; a file, whose name ends at the last
                            ' "!" with metadata after it; a folder, whose name ends at the first
                            ' "~" with metadata after it; or a bare folder name. Empty pieces,
                            ' such as the one after a trailing "|", are skipped.
                            For Each StrDirFil In StrDecrMsg.Split("|"c)
                                If StrDirFil = "" Then
                                    Continue For
                                End If

                                If StrDirFil.Contains("\") Then 'StrDirFil is a path with subdirs and maybe files
                                    ' The first path segment is a top-level folder. An existing
                                    ' root child with that name is reused only if its icon key
                                    ' contains "0folder", which every folder icon has, including
                                    ' "0folder-h".
                                    Dim StrPart1 = StrDirFil.Remove(StrDirFil.IndexOf("\"))
                                    If TreeView1.Nodes.Item("\").Nodes.ContainsKey(StrPart1.Split("~"c)(0)) AndAlso TreeView1.Nodes.Item("\").Nodes.Item(StrPart1.Split("~"c)(0)).ImageKey.Contains("0folder") Then
                                        TmpTreNodeOld = TreeView1.Nodes.Item("\").Nodes.Item(StrPart1.Split("~"c)(0))
                                    Else
                                        If StrPart1.Contains("~") Then
                                            TmpTreNodeOld = TreeView1.Nodes.Item("\").Nodes.Add(StrPart1.Split("~"c)(0), StrPart1.Split("~"c)(0))
                                            ' A folder's tag is everything after its first "~".
                                            ' Its second "~" field is an integer FileAttributes
                                            ' value, whose ToString lists the set flag names; the
                                            ' Contains checks read Hidden, Compressed and
                                            ' Encrypted from it. Compressed wins over Encrypted
                                            ' for the colour.
                                            TmpTreNodeOld.Tag = StrPart1.Remove(0, StrPart1.IndexOf("~") + 1)
                                            If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Hidden") Then
                                                TmpTreNodeOld.ImageKey = "0folder-h"
                                                TmpTreNodeOld.SelectedImageKey = "0folder-h"
                                            Else
                                                TmpTreNodeOld.ImageKey = "0folder"
                                                TmpTreNodeOld.SelectedImageKey = "0folder"
                                            End If

                                            If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Compressed") Then
                                                TmpTreNodeOld.ForeColor = Color.Blue
                                            ElseIf CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Encrypted") Then
                                                TmpTreNodeOld.ForeColor = Color.Green
                                            End If
                                        Else
                                            TmpTreNodeOld = TreeView1.Nodes.Item("\").Nodes.Add(StrPart1, StrPart1)
                                            TmpTreNodeOld.ImageKey = "0folder"
                                            TmpTreNodeOld.SelectedImageKey = "0folder"
                                        End If

                                        TmpNumTotFolds += 1
                                    End If

                                    ' The remaining segments are walked downward. TmpTreNodeOld
                                    ' moves to each node that is found or created, so each segment
                                    ' attaches under the previous one.
                                    Dim StrIndexPath As String = StrDirFil.Remove(0, StrDirFil.IndexOf("\") + 1)

                                    For Each StrPart1 In StrIndexPath.Split("\"c)

                                        ' A segment containing "!" is a file. File nodes are keyed
                                        ' with a "file " prefix, so a file and a folder with the
                                        ' same name can be siblings under distinct keys.
                                        If StrPart1.Contains("!") Then 'It is last dir or last file in dir

                                            If TmpTreNodeOld.Nodes.ContainsKey("file " & StrPart1) AndAlso Not TmpTreNodeOld.Nodes.Item("file " & StrPart1).ImageKey.Contains("0folder") Then
                                                Continue For
                                            End If

                                            TmpTreNodeOld = TmpTreNodeOld.Nodes.Add("file " & StrPart1.Remove(StrPart1.LastIndexOf("!")), StrPart1.Remove(StrPart1.LastIndexOf("!")))
                                            ' A file's tag is the text after the last "!". Its
                                            ' fifth "~" field (index 4) holds the attributes,
                                            ' which go to GetIcon together with the name to choose
                                            ' the image key.
                                            TmpTreNodeOld.Tag = StrPart1.Remove(0, StrPart1.LastIndexOf("!") + 1)
                                            TmpNumTotFils += 1
                                            With TmpTreNodeOld
                                                .ImageKey = GetIcon(.Text, TmpTreNodeOld.Tag.ToString.Split("~"c)(4))
                                                .SelectedImageKey = .ImageKey
                                                If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(4)), FileAttributes).ToString.Contains("Compressed") Then
                                                    .ForeColor = Color.Blue
                                                ElseIf CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(4)), FileAttributes).ToString.Contains("Encrypted") Then
                                                    .ForeColor = Color.Green
                                                End If
                                            End With

                                        ElseIf StrPart1.Contains("~") Then 'It is a directory with path starting from root
                                            ' A segment containing "~" is a folder with metadata.
                                            ' An existing folder child of the same name is reused;
                                            ' otherwise one is created with the same icon and
                                            ' colour rules as top-level folders.
                                            If TmpTreNodeOld.Nodes.ContainsKey(StrPart1.Remove(StrPart1.IndexOf("~"))) AndAlso TmpTreNodeOld.Nodes.Item(StrPart1.Remove(StrPart1.IndexOf("~"))).ImageKey.Contains("0folder") Then
                                                TmpTreNodeOld = TmpTreNodeOld.Nodes.Item(StrPart1.Remove(StrPart1.IndexOf("~")))
                                            Else
                                                TmpTreNodeOld = TmpTreNodeOld.Nodes.Add(StrPart1.Split("~"c)(0), StrPart1.Split("~"c)(0))
                                                TmpTreNodeOld.Tag = StrPart1.Remove(0, StrPart1.IndexOf("~") + 1)
                                                If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Hidden") Then
                                                    TmpTreNodeOld.ImageKey = "0folder-h"
                                                    TmpTreNodeOld.SelectedImageKey = "0folder-h"
                                                Else
                                                    TmpTreNodeOld.ImageKey = "0folder"
                                                    TmpTreNodeOld.SelectedImageKey = "0folder"
                                                End If

                                                If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Compressed") Then
                                                    TmpTreNodeOld.ForeColor = Color.Blue
                                                ElseIf CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Encrypted") Then
                                                    TmpTreNodeOld.ForeColor = Color.Green
                                                End If
                                                TmpNumTotFolds += 1
                                            End If

                                        ElseIf TmpTreNodeOld.Nodes.ContainsKey(StrPart1) AndAlso TmpTreNodeOld.Nodes.Item(StrPart1).ImageKey.Contains("0folder") Then 'It is a directory with path not starting from root
                                            ' A plain segment is a folder without metadata. It is
                                            ' reused if it already exists as a folder; otherwise
                                            ' it is created with the normal folder icon.
                                            TmpTreNodeOld = TmpTreNodeOld.Nodes.Item(StrPart1)
                                        Else
                                            TmpTreNodeOld = TmpTreNodeOld.Nodes.Add(StrPart1, StrPart1)
                                            TmpTreNodeOld.ImageKey = "0folder"
                                            TmpTreNodeOld.SelectedImageKey = "0folder"
                                            TmpNumTotFolds += 1
                                        End If
                                    Next

                                ElseIf StrDirFil.Contains("!") Then 'StrDirFil is a file
                                    ' A top-level file uses the same name!metadata format and tag
                                    ' fields as a file segment inside a path.
                                    If TreeView1.Nodes.Item("\").Nodes.ContainsKey("file " & StrDirFil) AndAlso Not TreeView1.Nodes.Item("\").Nodes.Item("file " & StrDirFil).ImageKey.Contains("0folder") Then
                                        Continue For
                                    End If

                                    TmpTreNodeOld = TreeView1.Nodes.Item("\").Nodes.Add("file " & StrDirFil.Remove(StrDirFil.LastIndexOf("!")), StrDirFil.Remove(StrDirFil.LastIndexOf("!")))
                                    TmpTreNodeOld.Tag = StrDirFil.Remove(0, StrDirFil.LastIndexOf("!") + 1)
                                    TmpNumTotFils += 1
                                    With TmpTreNodeOld
                                        .ImageKey = GetIcon(.Text, TmpTreNodeOld.Tag.ToString.Split("~"c)(4))
                                        .SelectedImageKey = .ImageKey
                                        If CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(4)), FileAttributes).ToString.Contains("Compressed") Then
                                            .ForeColor = Color.Blue
                                        ElseIf CType(CInt(TmpTreNodeOld.Tag.ToString.Split("~"c)(4)), FileAttributes).ToString.Contains("Encrypted") Then
                                            .ForeColor = Color.Green
                                        End If
                                    End With
                                ElseIf StrDirFil.Contains("~") Then 'StrDirFil is a folder
                                    ' A top-level folder with metadata is skipped if the root
                                    ' already has any child with that key. File nodes cannot
                                    ' collide with it because of their "file " prefix.
                                    If TreeView1.Nodes.Item("\").Nodes.ContainsKey(StrDirFil.Remove(StrDirFil.IndexOf("~"))) Then
                                        Continue For
                                    End If

                                    Dim NewNodFol As TreeNode = TreeView1.Nodes.Item("\").Nodes.Add(StrDirFil.Remove(StrDirFil.IndexOf("~")), StrDirFil.Remove(StrDirFil.IndexOf("~")))
                                    NewNodFol.Tag = StrDirFil.Remove(0, StrDirFil.IndexOf("~") + 1)
                                    If CType(CInt(NewNodFol.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Hidden") Then
                                        NewNodFol.ImageKey = "0folder-h"
                                        NewNodFol.SelectedImageKey = "0folder-h"
                                    Else
                                        NewNodFol.ImageKey = "0folder"
                                        NewNodFol.SelectedImageKey = "0folder"
                                    End If

                                    If CType(CInt(NewNodFol.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Compressed") Then
                                        NewNodFol.ForeColor = Color.Blue
                                    ElseIf CType(CInt(NewNodFol.Tag.ToString.Split("~"c)(1)), FileAttributes).ToString.Contains("Encrypted") Then
                                        NewNodFol.ForeColor = Color.Green
                                    End If
                                    TmpNumTotFolds += 1
                                    NewNodFol = Nothing
                                Else 'StrDirFil is a folder
                                    ' A bare top-level name becomes a plain folder unless a root
                                    ' child with that key already exists.
                                    If TreeView1.Nodes.Item("\").Nodes.ContainsKey(StrDirFil) Then
                                        Continue For
                                    End If

                                    Dim NewNodEmp As TreeNode = TreeView1.Nodes.Item("\").Nodes.Add(StrDirFil, StrDirFil)
                                    NewNodEmp.ImageKey = "0folder"
                                    NewNodEmp.SelectedImageKey = "0folder"
                                    NewNodEmp = Nothing

                                    TmpNumTotFolds += 1
                                End If
                            Next StrDirFil

                            ' The combo box is filled before Sort, so its entries follow insertion
                            ' order rather than the sorted tree.
                            SubGetDirListCmbBx()

                            ' Showing the form happens only on this success path. The visibility
                            ' check after the branches relies on the failure paths never reaching
                            ' this call.
                            Me.Show()

                            ' Sort orders nodes by text at every level; the first root node is
                            ' then selected before drawing resumes.
                            TreeView1.Sort()
                            TreeView1.SelectedNode = TreeView1.Nodes.Item(0)

                            TreeView1.EndUpdate()

                            LblNumTotFilsTV.Text = "Total " & TmpNumTotFolds & " folders and " & TmpNumTotFils & " files"

                            SubLoadInView()

                        Else
                            Try
                                SrcFil.Close()
                            Catch ex As Exception
                            End Try
                            MsgBox("Invalid Password or Corrupted File, Please check the Password and try again")
                        End If
                    End If
                End If

                ' On every failure branch the form was never shown, so it is closed here. Form1 is
                ' either closed as well or shown again, depending on BlnExitOnClose.
                If Me.Visible = False Then
                    If BlnExitOnClose Then
                        Form1.Close()
                    Else
                        Form1.Show()
                    End If
                    Me.Close()
                End If

            End SyncLock
        Catch ex As Exception
            ' Any exception lands here, such as a CInt or CByte overflow or a key index out of
            ' range. Its message is shown, and the forms are closed or shown the same way as after
            ' a failed open.
            MsgBox("Invalid Password or Corrupted File, Please check the Password and try again" & vbNewLine & vbNewLine & "Error Message: Decrypting: " & ex.Message)
            If BlnExitOnClose Then
                Form1.Close()
            Else
                Form1.Show()
            End If
            Me.Close()
        End Try
    End Sub

    'Combo Box Filling
    Private Sub SubGetDirListCmbBx()
        ' Fills CmbBxDirList and its autocomplete source with the FullPath of every folder node,
        ' walking the tree in pre-order without recursion. The loop runs once per node, using the
        ' total from GetNodeCount(True). It therefore stops after the last node, even though the
        ' walk's final step would reach Nothing.
        Try
            Dim TmpNodCur = TreeView1.Nodes.Item("\")

            CmbBxDirList.Items.Clear()
            ' "\\" is added as a fixed first entry, alongside the root's own FullPath, which is
            ' its text "\".
            CmbBxDirList.Items.Add("\\")
            CmbBxDirList.AutoCompleteCustomSource.Clear()
            CmbBxDirList.AutoCompleteCustomSource.Add("\\")

            For i = 1 To TreeView1.GetNodeCount(True) Step 1
                If TmpNodCur.ImageKey.Contains("0folder") Then
                    CmbBxDirList.Items.Add(TmpNodCur.FullPath)
                    CmbBxDirList.AutoCompleteCustomSource.Add(TmpNodCur.FullPath)
                End If
                ' Each step descends to the first child if there is one. Otherwise, if the node is
                ' its parent's last child, it climbs until it reaches an ancestor that is not a
                ' last child, or the root, and moves to that node's next sibling. If neither
                ' applies, it moves to the next sibling. Example: after the last file in A's last
                ' subfolder, the walk climbs to A and continues with A's next sibling.
                If TmpNodCur.GetNodeCount(False) > 0 Then
                    TmpNodCur = TmpNodCur.Nodes.Item(0)
                ElseIf TmpNodCur.Level > 0 AndAlso TmpNodCur.Index = TmpNodCur.Parent.LastNode.Index Then
                    While TmpNodCur.Level > 0 AndAlso TmpNodCur.Index = TmpNodCur.Parent.LastNode.Index
                        TmpNodCur = TmpNodCur.Parent
                    End While
                    TmpNodCur = TmpNodCur.NextNode
                Else
                    TmpNodCur = TmpNodCur.NextNode
                End If
            Next i

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Adding Directory list in the Combobox")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when changes are to be saved. With ChkBxSave checked, it waits until the drive holding
    ''' StrFilePath has more free space than FnCalcFileSize returns. It then starts SubSaveFile on a
    ''' background thread, with this form disabled and the progress form shown. If the box is
    ''' unchecked, the user cancels, or an error occurs, BlnChanges is set so the changes stay
    ''' pending.
    ''' </summary>
    Private Sub SubPrepSave()

        Try
            If ChkBxSave.Checked Then
                Dim LongFilNewSiz As Long = FnCalcFileSize()
                ' The drive is named by the first character of StrFilePath. The space check
                ' repeats after each Retry, and Cancel returns without writing anything.
                Do While FileIO.FileSystem.GetDriveInfo(CStr(StrFilePath.Chars(0))).AvailableFreeSpace <= LongFilNewSiz
                    Select Case MsgBox("Not enough free space on the destination Drive", MsgBoxStyle.RetryCancel)
                        Case MsgBoxResult.Cancel
                            BlnChanges = True
                            SubLoadInView()
                            MsgBox("Not enough free space on the destination Drive, Changes are not saved yet," & vbNewLine & "You can save changes by clicking on button 'Save'")
                            Exit Sub
                        Case MsgBoxResult.Retry
                    End Select
                Loop

                FrmDProgrs.LblWait.Text = "Saving File, Please Wait"
                FrmDProgrs.StrSender = "filebrowser"
                FrmDProgrs.Show()
                StrPasswrd = Form1.StrPasswrd
                ' Disabling the form blocks user input here while the background thread saves.
                Me.Enabled = False

                ThrSaveFile = New Thread(AddressOf SubSaveFile)
                ' The apartment state must be set before Start, because SetApartmentState throws
                ' once a thread has started.
                ThrSaveFile.SetApartmentState(ApartmentState.STA)
                ThrSaveFile.Start()
            Else
                ' With ChkBxSave unchecked nothing is written. BlnChanges marks the changes as
                ' pending and the view is reloaded.
                BlnChanges = True
                SubLoadInView()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Prepair for save changes to file")
            ' A failure while preparing the save also leaves the changes marked as pending, so
            ' they can still be saved later.
            BlnChanges = True
        End Try

    End Sub

End Class
