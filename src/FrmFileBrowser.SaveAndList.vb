Imports System.IO

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    '------ Save Selected File Method ------'

    Private Sub SubSaveFile()
        ' Writes the whole archive again into a new file beside StrFilePath, then swaps it in for
        ' the original. The message area is copied unchanged, each tree entry's data is written in
        ' pre-order, and an encrypted header describing every entry ends the file. Every form
        ' change goes through Invoke, so this runs off the UI thread. BlnCancel is checked on each
        ' byte and each node and leads to SkipToEnd.
        Try
            FrmDProgrs.BoolAllowExit = False
            ' The root node gets no entry, so it is left out of the total shown in the progress
            ' label.
            IntTotFilesToProgrs = TreeView1.GetNodeCount(True) - 1
            Dim StrHead As String = ""
            ' The walk starts at the "\" root. The For loop runs once per node in the tree and
            ' each pass moves one pre-order step.
            Dim TrNodeStampFiles As TreeNode = TreeView1.Nodes("\")
            Dim IntCounterPasswrd As Integer = 0
            Dim Rndm As Random = New Random
            Dim DestFilName As String
            ' This picks a name that is not yet taken: StrFilePath followed by 0 to 999, such as
            ' StrFilePath & "417". The Catch relies on this prefix to find and delete an
            ' unfinished copy.
            Do
                DestFilName = StrFilePath & Rndm.Next(0, 1000)
            Loop Until Not FileIO.FileSystem.FileExists(DestFilName)
            DestFile = New FileStream(DestFilName, FileMode.Create)
            ' Holding the lock on SrcFil keeps other code that locks the same stream from moving
            ' its position while it is read here.
            SyncLock SrcFil
                SrcFil.Position = 0
                ' Offsets 0 through MsgLstChr, which is MsgLstChr + 1 bytes, are copied as they
                ' are. Every key index below counts from the byte after them.
                For intCounter = 0 To MsgLstChr
                    DestFile.WriteByte(SrcFil.ReadByte)
                Next
                ' The header is built in memory as "<" plus one "|"-ended entry per node. It is
                ' written, encrypted, only after all the data.
                StrHead &= "<"
                For IntCounterNode = 1 To TreeView1.GetNodeCount(True)
                    ' Nodes whose FullPath has two or fewer characters, such as the root, get no
                    ' entry but are still walked. For the rest, the first two characters are
                    ' dropped from the stored path.
                    If TrNodeStampFiles.FullPath.Length > 2 Then
                        FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                        FrmDProgrs.LblFile.Text = "Saving File: " & TrNodeStampFiles.FullPath
                        FrmDProgrs.LblSaveTo.Text = ""
                        End Sub))
                        ' A folder stores only its path, plus "~" and its Tag when the Tag is not
                        ' empty.
                        If TrNodeStampFiles.ImageKey.Contains("0folder") Then
                            If TrNodeStampFiles.Tag = "" Then
                                StrHead &= TrNodeStampFiles.FullPath.Remove(0, 2) & "|"
                            Else
                                StrHead &= TrNodeStampFiles.FullPath.Remove(0, 2) & "~" & TrNodeStampFiles.Tag & "|"
                            End If
                        ElseIf TrNodeStampFiles.Name.Remove(TrNodeStampFiles.Name.IndexOf(" ")) = "file" Then
                            ' A node whose Name starts with "file " is already in the archive. Its
                            ' Tag is "start~end~date~date~attributes" with an inclusive end, so
                            ' end minus start is one less than the size.
                            Dim LongLenNewFil As Long = TrNodeStampFiles.Tag.ToString.Split("~"c)(1) - TrNodeStampFiles.Tag.ToString.Split("~"c)(0)
                            ' The dates and attributes are kept but the offsets are new: the entry
                            ' starts at the current end of DestFile. For example, old offsets
                            ' 500~599 written when DestFile is 300 bytes long become 300~399.
                            StrHead &= TrNodeStampFiles.FullPath.Remove(0, 2) & "!" & DestFile.Length & "~" & DestFile.Length + LongLenNewFil & "~" & TrNodeStampFiles.Tag.ToString.Split("~"c)(2) & "~" & TrNodeStampFiles.Tag.ToString.Split("~"c)(3) & "~" & TrNodeStampFiles.Tag.ToString.Split("~"c)(4) & "|"
                            SrcFil.Position = TrNodeStampFiles.Tag.ToString.Split("~"c)(0)
                            ' ReadByte runs before Position is read, so the source index is the
                            ' read offset minus MsgLstChr minus 1. This is the same rule the
                            ' destination takes from Length before writing. With MsgLstChr 9, a
                            ' byte read at offset 20 (key index 10) and written at offset 15 is
                            ' keyed again with index 5. Adding 256 before Mod keeps the result in
                            ' 0 to 255, and DecMsgK cancels out.
                            For Counter = 0 To LongLenNewFil
                                'The key of a byte follows its position after the message, so a moved byte is keyed again
                                DestFile.WriteByte((SrcFil.ReadByte - Asc(StrPasswrd.Chars((SrcFil.Position - MsgLstChr - 2) Mod StrPasswrd.Length)) + Asc(StrPasswrd.Chars((DestFile.Length - MsgLstChr - 1) Mod StrPasswrd.Length)) + 256) Mod 256)
                                ' BlnShowProgress is cleared here, so the window is updated at
                                ' most once each time the flag is set, not on every byte.
                                If BlnShowProgress Then
                                    BlnShowProgress = False
                                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                                    FrmDProgrs.ProgBarFile.Value = Counter * 100 \ (LongLenNewFil + 1)
                                    FrmDProgrs.LblProgrssFile.Text = "Current File Progress: " & FrmDProgrs.ProgBarFile.Value & "%"
                                    End Sub))
                                End If
                                If BlnCancel Then
                                    GoTo SkipToEnd
                                End If
                            Next
                        ElseIf TrNodeStampFiles.Name.Remove(TrNodeStampFiles.Name.IndexOf(" ")) = "new" Then
                            ' A node whose Name starts with "new " holds a disk path in its Tag.
                            ' If that file no longer exists, the node gets no header entry and no
                            ' data.
                            If FileIO.FileSystem.FileExists(TrNodeStampFiles.Tag) Then
                                Dim FilInfo As FileInfo = FileIO.FileSystem.GetFileInfo(TrNodeStampFiles.Tag)
                                ' End is start plus Length - 1, inclusive. An empty file therefore
                                ' ends one below its start, and its loop writes nothing. Times are
                                ' stored in UTC and shown later with ToLocalTime.
                                StrHead &= TrNodeStampFiles.FullPath.Remove(0, 2) & "!" & DestFile.Length & "~" & (DestFile.Length + (FilInfo.Length - 1)) & "~" & FilInfo.CreationTimeUtc & "~" & FilInfo.LastWriteTimeUtc & "~" & FilInfo.Attributes & "|"
                                Using SrcFilNew As FileStream = New FileStream(TrNodeStampFiles.Tag, FileMode.Open, FileAccess.Read) 'Closed also on a cancel or an error
                                SrcFilNew.Position = 0
                                Dim SrcByt As Byte
                                IntCounterPasswrd = (DestFile.Length - MsgLstChr - 1) Mod StrPasswrd.Length 'Keyed by position, as SubEncrFol does
                                For Counter = 0 To FilInfo.Length - 1
                                    SrcByt = SrcFilNew.ReadByte
                                    ' Each byte becomes byte + key character + DecMsgK, brought
                                    ' back under 256 by subtracting 256 once or twice. For
                                    ' example, 200 + 97 + 10 = 307 is written as 51.
                                    If SrcByt + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK > 255 Then
                                        If SrcByt + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256 > 255 Then
                                            DestFile.WriteByte(SrcByt + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256 - 256)
                                        Else
                                            DestFile.WriteByte(SrcByt + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256)
                                        End If
                                    Else
                                        DestFile.WriteByte(SrcByt + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK)
                                    End If
                                    ' After the last password character, the key index wraps back
                                    ' to 0.
                                    If IntCounterPasswrd >= StrPasswrd.Length - 1 Then
                                        IntCounterPasswrd = 0
                                    Else
                                        IntCounterPasswrd += 1
                                    End If
                                    If BlnShowProgress Then
                                        BlnShowProgress = False
                                        FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                                        ' Counter stops at Length - 1, so this stays below 100.
                                        ' The update after the walk step sets 100 once the entry
                                        ' is done.
                                        FrmDProgrs.ProgBarFile.Value = Counter * 100 \ FilInfo.Length
                                        FrmDProgrs.LblProgrssFile.Text = "Current File Progress: " & FrmDProgrs.ProgBarFile.Value & "%"
                                        End Sub))
                                    End If
                                    If BlnCancel Then
                                        GoTo SkipToEnd
                                    End If
                                Next
                                SrcFilNew.Close()
                                SrcFilNew.Dispose()
                                End Using
                            End If
                        End If
                    End If
                    ' The walk goes to the first child if there is one. Otherwise it climbs until
                    ' a node has a next sibling. At level 0 it takes NextNode, which is Nothing
                    ' after the last root, when the For loop has no passes left.
                    If TrNodeStampFiles.GetNodeCount(False) > 0 Then
                        TrNodeStampFiles = TrNodeStampFiles.Nodes(0)
                    Else
                        Do While TrNodeStampFiles.Level > 0
                            If TrNodeStampFiles.Index = TrNodeStampFiles.Parent.LastNode.Index Then
                                TrNodeStampFiles = TrNodeStampFiles.Parent
                            Else
                                TrNodeStampFiles = TrNodeStampFiles.NextNode
                                ' A sibling was found, so the jump skips the root-level NextNode
                                ' step.
                                GoTo LoopEndPart
                            End If
                        Loop
                        TrNodeStampFiles = TrNodeStampFiles.NextNode
                    End If
LoopEndPart:        BlnShowProgress = False
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.ProgBarFile.Value = 100
                    FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 100%"
                    ' The node loop fills only 0 to 95% of the overall bar, and the header fills
                    ' the rest. With 40 nodes, pass 20 gives 20 * 95 / 40 = 47.5, which is stored
                    ' as 48 after rounding.
                    FrmDProgrs.ProgBar1.Value = IntCounterNode * 95 / TreeView1.GetNodeCount(True)
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & IntCounterNode & "/" & IntTotFilesToProgrs & ")"
                    End Sub))
                    If BlnCancel Then
                        GoTo SkipToEnd
                    End If
                Next
                ' The header ends with ">" and its own start offset, which is the file length
                ' before it is written. The file's last characters therefore record where the
                ' header begins.
                StrHead &= ">" & DestFile.Length
                ' The header is keyed by position like the data, so its first character uses the
                ' index for its own offset.
                IntCounterPasswrd = (DestFile.Length - MsgLstChr - 1) Mod StrPasswrd.Length
                For Counter = 0 To StrHead.Length - 1
                    If Asc(StrHead(Counter)) + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK > 255 Then
                        If Asc(StrHead(Counter)) + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256 > 255 Then
                            DestFile.WriteByte(Asc(StrHead(Counter)) + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256 - 256)
                        Else
                            DestFile.WriteByte(Asc(StrHead(Counter)) + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK - 256)
                        End If
                    Else
                        DestFile.WriteByte(Asc(StrHead(Counter)) + Asc(StrPasswrd.Chars(IntCounterPasswrd)) + DecMsgK)
                    End If
                    If IntCounterPasswrd >= StrPasswrd.Length - 1 Then
                        IntCounterPasswrd = 0
                    Else
                        IntCounterPasswrd += 1
                    End If
                Next
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: 100% (" & IntTotFilesToProgrs & "/" & IntTotFilesToProgrs & ")"
                FrmDProgrs.LblWait.Text = "Done..!"
                FrmDProgrs.LblWait.ForeColor = Color.DarkGreen
                End Sub))
            End SyncLock
' Both normal completion and every cancel jump arrive here. Leaving the SyncLock and Using blocks
' by GoTo still releases the lock and disposes the stream.
SkipToEnd:
            ' On a cancel only the new copy is removed. The original archive and the open SrcFil
            ' stay as they were.
            If BlnCancel Then
                Try
                    DestFile.Close()
                    FileIO.FileSystem.DeleteFile(DestFilName)
                Catch
                End Try
            Else
                Try
                    ' Both streams are closed before the original is deleted and the copy is
                    ' renamed.
                    SrcFil.Close()
                Catch
                End Try
                Try
                    DestFile.Close()
                Catch
                End Try
                ' The original must go first, because RenameFile takes only a new name and fails
                ' if that name already exists. The copy already sits in the same folder.
                FileIO.FileSystem.DeleteFile(StrFilePath)
                FileIO.FileSystem.RenameFile(DestFilName, FileIO.FileSystem.GetFileInfo(StrFilePath).Name)
                ' SrcFil is reopened on the saved archive, so later reads use the new offsets.
                SrcFil = New FileStream(StrFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                BlnChanges = False
                ' Pending changes move into the saved log, and the refresh and log reload run on
                ' the UI thread.
                StrChangedLog &= StrChangesLog
                StrChangesLog = ""
                Invoke(New MethodInvoker(AddressOf SubRefresh))
                Invoke(New MethodInvoker(AddressOf LoadChangesLog))
            End If
            BlnCancel = False
            FrmDProgrs.BoolAllowExit = True
            'Windows are shown and hidden by the thread that owns them (Mono hangs otherwise)
            Invoke(New MethodInvoker(Sub()
            FrmDProgrs.Close()
            Enabled = True
            Focus()
            TreeView1.Select()
            TmrProgress.Stop()
                                     End Sub))
        Catch ex As Exception
            ' On any error, pending changes are dropped, the progress window and both streams are
            ' closed, and the unfinished copy is deleted. The browser then closes, and Form1 is
            ' closed or shown depending on BlnExitOnClose.
            BlnChanges = False
            BlnCancel = False
            Invoke(New MethodInvoker(Sub()
            Enabled = True
            FrmDProgrs.BoolAllowExit = True
            FrmDProgrs.Close()
            TmrProgress.Stop()
                                     End Sub))
            Try
                SrcFil.Close()
            Catch
            End Try
            ' Errors while closing or deleting are swallowed so the error message still appears.
            Try
                DestFile.Close()
                If DestFile.Name.StartsWith(StrFilePath) Then FileIO.FileSystem.DeleteFile(DestFile.Name) 'The unfinished copy
            Catch
            End Try
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Save File")
            Invoke(New MethodInvoker(Sub()
            If BlnExitOnClose Then
                Form1.Close()
            Else
                Form1.Show()
            End If
            Close()
                                     End Sub))
        End Try
    End Sub

    '------ Load Files and Folders in View and Sort Method ------'

    Private Sub SubLoadInView()
        ' Lists the children of the selected folder in ListView1, or the children of a selected
        ' file's parent. The selection is kept when the same folder is shown again. Tags are split
        ' on "~", and file sizes come from inclusive offsets.
        Try
            Dim TrNodeCurDir As TreeNode = TrNodeSel
            Dim ListOfSelItemsInLstVw As New ArrayList
            Dim IntIdxOfFocLstItm As Integer = 0
            Try
                ' Selection is kept only when reloading the folder already shown, and the focused
                ' item is remembered by its index among the selected items. Any error here, such
                ' as having no focused item, drops the kept selection instead of failing the load.
                If TrNodeCurDir.FullPath = TrNodeLstViewDir.FullPath Then
                    If ListView1.SelectedItems.Count > 0 Then
                        ListOfSelItemsInLstVw.AddRange(ListView1.SelectedItems)
                        IntIdxOfFocLstItm = ListView1.SelectedItems.IndexOfKey(ListView1.FocusedItem.Name)
                    End If
                End If
            Catch ex As Exception
                ListOfSelItemsInLstVw.Clear()
            End Try
            Dim TrNodeLvwFile As TreeNode
            Dim LstViewItem As ListViewItem
            Dim LstViewSubItmFileSize As String
' Update paints the placeholder before BeginUpdate freezes drawing, so "Loading..." shows while
' the list is built. Its "loading" Tag lets the Catch remove it.
LoadingEnd:     ListView1.Items.Clear()
            ListView1.Items.Add("Loading...").Tag = "loading"
            ListView1.Update()
            ListView1.BeginUpdate()
            ListView1.Items.Clear()
            If TrNodeCurDir.ImageKey.Contains("0folder") Then
                CmbBxDirList.Text = TrNodeCurDir.FullPath
                For Each TrNodeLvwFile In TrNodeCurDir.Nodes
                    If TrNodeLvwFile.ImageKey.Contains("0folder") Then
                        LstViewItem = ListView1.Items.Add(TrNodeLvwFile.Text)
                        With LstViewItem
                            .Name = TrNodeLvwFile.Name
                            .Tag = TrNodeLvwFile.Tag
                            .ImageKey = TrNodeLvwFile.ImageKey
                            .ForeColor = TrNodeLvwFile.ForeColor
                            .UseItemStyleForSubItems = False
                            ' Folders with an empty Tag show only a name. Other folders put their
                            ' date in the second date column and their attributes in the last
                            ' column, in line with the file columns.
                            If .Tag = "" Then
                            Else
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(0), Date).ToLocalTime)
                                .SubItems.Add("")
                                .SubItems.Add(CType(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(1), Integer), IO.FileAttributes).ToString)
                            End If
                        End With
                    Else
                        LstViewItem = ListView1.Items.Add(TrNodeLvwFile.Text)
                        With LstViewItem
                            .Name = TrNodeLvwFile.Name
                            .Tag = TrNodeLvwFile.Tag
                            .ImageKey = TrNodeLvwFile.ImageKey
                            .ForeColor = TrNodeLvwFile.ForeColor
                            .UseItemStyleForSubItems = False
                            ' The size is end - start + 1 because offsets are inclusive, so 0~2047
                            ' gives 2048, shown as "2 KB".
                            LstViewSubItmFileSize = CType(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(1), Double) - CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(0), Double) + 1, String)
                            If CType(LstViewSubItmFileSize, Double) < 1024 Then
                                LstViewSubItmFileSize &= " B"
                            ElseIf CType(LstViewSubItmFileSize, Double) >= 1024 AndAlso CType(LstViewSubItmFileSize, Double) < 1024000 Then
                                ' Integer division drops the remainder, so 1,500 bytes shows as "1
                                ' KB".
                                LstViewSubItmFileSize = (CType(LstViewSubItmFileSize, Long) \ 1024) & " KB"
                            ElseIf CType(LstViewSubItmFileSize, Double) >= 1024000 AndAlso CType(LstViewSubItmFileSize, Double) < 1024000000 Then
                                ' From 1,024,000 bytes the value is divided into MiB, and trimming
                                ' looks only for ".". For example, 1,500,000 bytes is 1.4305 and
                                ' shows as "1.43 MB".
                                LstViewSubItmFileSize = CType(LstViewSubItmFileSize, Double) / 1024 / 1024
                                If LstViewSubItmFileSize.Contains(".") AndAlso _
                                LstViewSubItmFileSize.Length > LstViewSubItmFileSize.IndexOf(".") + 3 Then
                                    ' Below 100, two decimals stay. From 100 up the fraction is
                                    ' cut, so 150,000,000 bytes (143.05) shows as "143 MB".
                                    If CType(LstViewSubItmFileSize, Double) < 100 Then
                                        LstViewSubItmFileSize = LstViewSubItmFileSize.Remove(LstViewSubItmFileSize.IndexOf(".") + 3) & " MB"
                                    Else
                                        LstViewSubItmFileSize = LstViewSubItmFileSize.Remove(LstViewSubItmFileSize.IndexOf(".")) & " MB"
                                    End If
                                Else
                                    LstViewSubItmFileSize &= " MB"
                                End If
                            ElseIf CType(LstViewSubItmFileSize, Double) >= 1024000000 Then
                                ' From 1,024,000,000 bytes the value is shown in GiB, cut to two
                                ' decimals. For example, 3,000,000,000 bytes shows as "2.79 GB".
                                LstViewSubItmFileSize = CType(LstViewSubItmFileSize, Double) / 1024 / 1024 / 1024
                                If LstViewSubItmFileSize.Contains(".") AndAlso _
                                LstViewSubItmFileSize.Length > LstViewSubItmFileSize.IndexOf(".") + 3 Then
                                    LstViewSubItmFileSize = LstViewSubItmFileSize.Remove(LstViewSubItmFileSize.IndexOf(".") + 3) & " GB"
                                Else
                                    LstViewSubItmFileSize &= " GB"
                                End If
                            End If
                            .SubItems.Add(LstViewSubItmFileSize)
                            ' For entries added from disk by SubSaveFile, field 3 is the
                            ' last-write time and field 2 the creation time.
                            .SubItems.Add(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(3), Date).ToLocalTime)
                            .SubItems.Add(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(2), Date).ToLocalTime)
                            If .Text.Contains(".") Then
                                ' A name such as "a.tar.gz" gets ".gz" as its type.
                                .SubItems.Add(.Text.Remove(0, .Text.LastIndexOf(".")))
                            Else
                                .SubItems.Add("")
                            End If
                            .SubItems.Add(CType(CType(TrNodeLvwFile.Tag.ToString.Split("~"c)(4), Integer), IO.FileAttributes).ToString)
                        End With
                    End If
                Next
            Else
                ' When the selected node is not a folder, its parent is listed by jumping back to
                ' LoadingEnd. A node with no parent fails here and lands in the Catch.
                TrNodeCurDir = TrNodeSel.Parent
                GoTo LoadingEnd
            End If
            LoadChangesLog()
            ListView1.Sort()
            ListView1.ListViewItemSorter = New ListViewSorter(IntSortColumn, ListView1.Sorting)
            ListView1.EndUpdate()
            LblNumSelFilsLV.Text = ListView1.SelectedItems.Count & " of " & ListView1.Items.Count & " items selected"
            ' The first item gets focus by default. A kept selection then reselects items by Name
            ' and skips any that are gone.
            If ListView1.Items.Count > 0 Then
                ListView1.Items.Item(0).Focused = True
                If ListOfSelItemsInLstVw.Count > 0 Then
                    For Each LstViewItem In ListOfSelItemsInLstVw
                        If ListView1.Items.ContainsKey(LstViewItem.Name) Then ListView1.Items.Item(LstViewItem.Name).Selected = True
                    Next
                    ' The remembered index is used only while it still falls within the reselected
                    ' items. IndexOfKey gives -1 when the focused item was not among them.
                    If IntIdxOfFocLstItm >= 0 AndAlso ListView1.SelectedItems.Count > IntIdxOfFocLstItm Then
                        ListView1.SelectedItems(IntIdxOfFocLstItm).Focused = True
                        ListView1.SelectedItems(IntIdxOfFocLstItm).EnsureVisible()
                    End If
                End If
                ' A pending name in StrBackSelDir is focused, selected and scrolled into view,
                ' then cleared so it applies only once.
                If StrBackSelDir <> "" Then
                    ListView1.Items.Item(StrBackSelDir).Focused = True
                    ListView1.Items.Item(StrBackSelDir).Selected = True
                    ListView1.Items.Item(StrBackSelDir).EnsureVisible()
                    StrBackSelDir = ""
                End If
            End If
            ' This is recorded last, so the next call compares against the folder actually loaded.
            ' SubSearch and SubExtr also read it as the current folder.
            TrNodeLstViewDir = TrNodeCurDir
            ListView1.EndUpdate()
        Catch ex As Exception
            ' On an error the pending name is dropped and a lone placeholder is removed, so the
            ' list is not left showing "Loading...".
            StrBackSelDir = ""
            If ListView1.Items.Count = 1 AndAlso _
            ListView1.Items.Item(0).Tag = "loading" Then ListView1.Items.Clear()
            ListView1.EndUpdate()
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Load in View")
        End Try
    End Sub
End Class
