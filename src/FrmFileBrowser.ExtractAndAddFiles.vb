Imports System.IO

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Extracts one tree node to disk under StrExtrFilePath. A folder node is written with its
    ''' whole subtree, and a file node is written as a single file. Name clashes are settled through
    ''' the overwrite dialog. StrExtrFileDlg carries the user's answer across nodes and across
    ''' calls. The per-node progress counter and the overall bar are advanced as it goes. BlnCancel
    ''' stops the work at the next check.
    ''' </summary>
    Private Sub SubExtrTrNod(ByVal TrNodeToExtr As TreeNode)
        Try
            'to know the length of TrvList Folders for extracting files in selected folder exactly in user path 
            'save the lenght until the extract root folder
            If TrNodeToExtr.ImageKey.Contains("0folder") Then
                ' Number of leading characters cut from each descendant's FullPath to get its path
                ' relative to StrExtrFilePath.
                Dim NodNumOfCharacters As Integer = 0
                ' For the root node, its FullPath plus the separator is stripped, so its children
                ' land directly in StrExtrFilePath.
                If TrNodeToExtr.Equals(TreeView1.Nodes.Item("\")) Then
                    NodNumOfCharacters = TrNodeToExtr.FullPath.Length + 1
                Else
                    ' The folder itself counts as one processed item toward IntTotFilesToProgrs.
                    IntTotFilesProgrsd += 1
                    My.Computer.FileSystem.CreateDirectory(StrExtrFilePath & "\" & TrNodeToExtr.Text)
                    ' Only the parent's path is stripped, so the folder's own name stays in every
                    ' child path. For example, a parent FullPath "Root" gives 5, and
                    ' "Root\Docs\a.txt" becomes "Docs\a.txt", inside the directory made above.
                    NodNumOfCharacters = TrNodeToExtr.Parent.FullPath.Length + 1
                End If

                'to know the length of items to extract folders to show progress
                Dim NodNumofNodesToExtract As Integer = 0
                ' This is the walk cursor. It starts at the first child and visits one descendant
                ' per loop pass in pre-order.
                Dim NodFirstchildNode As TreeNode = TrNodeToExtr
                If TrNodeToExtr.GetNodeCount(False) > 0 Then
                    NodFirstchildNode = TrNodeToExtr.Nodes.Item(0)
                    ' All descendants are counted at every depth, so the loop below runs once per
                    ' descendant node, not once per direct child.
                    NodNumofNodesToExtract = TrNodeToExtr.GetNodeCount(True)
                End If

                ' No passes are made for an empty folder, because the count stays 0.
                For J As Integer = 1 To NodNumofNodesToExtract
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.LblFile.Text = "File: " & NodFirstchildNode.FullPath
                    ' This shows the target path with the same prefix cut that the file and
                    ' directory calls below use.
                    FrmDProgrs.LblSaveTo.Text = "Save to: " & StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters)
                    FrmDProgrs.ProgBarFile.Value = 0
                    FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 0%"
                    End Sub))
                    ' Child folders are created before any of their contents are visited, because
                    ' pre-order reaches a folder before its children.
                    If NodFirstchildNode.ImageKey.Contains("0folder") Then
                        My.Computer.FileSystem.CreateDirectory(StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters))
                    Else
                        ' A clash is judged only against files on disk, not against other nodes in
                        ' this run.
                        If My.Computer.FileSystem.FileExists(StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters)) Then
                            ' An empty answer means no "...all" choice is in force, so the user is
                            ' asked. A stored "overwriteall", "renameall" or "skipall" from an
                            ' earlier clash or an earlier call is reused without asking.
                            If StrExtrFileDlg = "" Then
                                'dialog
                                Dim FilInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters))
                                DlgFileOverwrite.TxtBxMsg.Text = "# File Already Exist: " & StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters)
                                DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & FilInfo.Length & " | Date Created: " & FilInfo.CreationTime)
                                DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & vbCrLf & "# File Extracting: " & NodFirstchildNode.FullPath)
                                ' Size is the end offset minus the start offset plus one. For
                                ' example, Tag "0~1023~..." gives 1024. A Tag that does not parse
                                ' only drops this line.
                                Try : DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & CDbl(NodFirstchildNode.Tag.ToString.Split("~"c)(1)) - CDbl(NodFirstchildNode.Tag.ToString.Split("~"c)(0)) + 1 & " | Date Created: " & NodFirstchildNode.Tag.Split("~")(2)) : Catch ex As Exception : End Try
                                StrExtrFileDlg = Invoke(New Func(Of String)(AddressOf DlgFileOverwrite.FnResult)) 'Shown by the thread that owns the browser
                            End If

                            ' A single "overwrite" is cleared after use so the next clash asks
                            ' again, while "overwriteall" stays set.
                            If StrExtrFileDlg = "overwrite" Or StrExtrFileDlg = "overwriteall" Then
                                If StrExtrFileDlg = "overwrite" Then StrExtrFileDlg = ""
                                SubExtrFile(StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters), NodFirstchildNode.Tag)
                            ElseIf StrExtrFileDlg = "rename" Or StrExtrFileDlg = "renameall" Then
                                If StrExtrFileDlg = "rename" Then StrExtrFileDlg = ""
                                'create new name for the file
                                Dim IntSameNameFileWithNumber As Integer = 1
                                Dim StrOldPath As String = StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters)
                                Dim StrNewPath As String = StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters)
                                ' Numbers are tried from 1 until a free name is found. For
                                ' example, "a.txt" becomes "a (1).txt" and then "a (2).txt" if
                                ' that exists.
                                Do
                                    If NodFirstchildNode.Text.Contains(".") Then
                                        ' The counter goes before the last dot of the full path.
                                        StrNewPath = StrOldPath.Remove(StrOldPath.LastIndexOf(".")) & " (" & IntSameNameFileWithNumber & ")" & StrOldPath.Remove(0, StrOldPath.LastIndexOf("."))
                                    Else
                                        StrNewPath = StrOldPath & " (" & IntSameNameFileWithNumber & ")"
                                    End If
                                    If My.Computer.FileSystem.FileExists(StrNewPath) = False Then Exit Do Else IntSameNameFileWithNumber += 1
                                Loop
                                'the end
                                SubExtrFile(StrNewPath, NodFirstchildNode.Tag)
                            ElseIf StrExtrFileDlg = "skip" Or StrExtrFileDlg = "skipall" Then
                                If StrExtrFileDlg = "skip" Then StrExtrFileDlg = ""
                            ElseIf StrExtrFileDlg = "cancel" Then
                                StrExtrFileDlg = ""
                                ' Cancel clears the stored answer, sets BlnCancel for the caller,
                                ' and leaves at once without advancing the progress counter.
                                BlnCancel = True
                                Exit Sub
                            End If
                        Else
                            SubExtrFile(StrExtrFilePath & "\" & NodFirstchildNode.FullPath.Remove(0, NodNumOfCharacters), NodFirstchildNode.Tag)
                        End If
                    End If
                    ' Moving to the next node in pre-order: descend to the first child if there is
                    ' one.
                    If NodFirstchildNode.GetNodeCount(False) > 0 Then
                        NodFirstchildNode = NodFirstchildNode.Nodes.Item(0)
                    Else
                        ' Otherwise climb while the cursor is the last child of its parent, then
                        ' step to the next sibling. The climb stops at level 0, and the loop count
                        ' keeps the walk within this subtree.
                        Do Until NodFirstchildNode.Level <= 0
                            If NodFirstchildNode.Index = NodFirstchildNode.Parent.LastNode.Index Then
                                NodFirstchildNode = NodFirstchildNode.Parent
                            Else
                                Exit Do
                            End If
                        Loop
                        ' After the last descendant this can be Nothing, but the For loop ends
                        ' before it is used again.
                        NodFirstchildNode = NodFirstchildNode.NextNode
                    End If

                    ' BlnCancel may have been set inside SubExtrFile during this node's copy.
                    If BlnCancel Then : Exit Sub : End If
                    IntTotFilesProgrsd += 1
                    ' This resets the flag that SubExtrFile checks before each per-file bar
                    ' update.
                    BlnShowProgress = False
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    ' This is the overall percentage by integer division. For example, 3 of 8
                    ' items gives 37.
                    FrmDProgrs.ProgBar1.Value = (IntTotFilesProgrsd * 100) \ IntTotFilesToProgrs : FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & IntTotFilesProgrsd & "/" & IntTotFilesToProgrs & ")"
                    End Sub))
                Next
            Else
                ' A file node is saved under its own name directly in StrExtrFilePath, with no
                ' folder prefix.
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.LblFile.Text = "File: " & TrNodeToExtr.FullPath
                FrmDProgrs.LblSaveTo.Text = "Save to: " & StrExtrFilePath & "\" & TrNodeToExtr.Text
                FrmDProgrs.ProgBarFile.Value = 0
                FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 0%"
                End Sub))

                ' The clash handling below is the same as in the folder branch, using the node's
                ' Text as the relative path.
                If My.Computer.FileSystem.FileExists(StrExtrFilePath & "\" & TrNodeToExtr.Text) Then
                    If StrExtrFileDlg = "" Then
                        'dialog
                        Dim FilInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(StrExtrFilePath & "\" & TrNodeToExtr.Text)
                        DlgFileOverwrite.TxtBxMsg.Text = "# File Already Exist: " & StrExtrFilePath & "\" & TrNodeToExtr.Text
                        DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & FilInfo.Length & " | Date Created: " & FilInfo.CreationTime)
                        DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & vbCrLf & "# File Extracting: " & TrNodeToExtr.FullPath)
                        Try : DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & CDbl(TrNodeToExtr.Tag.ToString.Split("~"c)(1)) - CDbl(TrNodeToExtr.Tag.ToString.Split("~"c)(0)) + 1 & " | Date Created: " & TrNodeToExtr.Tag.Split("~")(2)) : Catch ex As Exception : End Try
                        StrExtrFileDlg = Invoke(New Func(Of String)(AddressOf DlgFileOverwrite.FnResult)) 'Shown by the thread that owns the browser
                    End If

                    If StrExtrFileDlg = "overwrite" Or StrExtrFileDlg = "overwriteall" Then
                        If StrExtrFileDlg = "overwrite" Then StrExtrFileDlg = ""
                        SubExtrFile(StrExtrFilePath & "\" & TrNodeToExtr.Text, TrNodeToExtr.Tag)
                    ElseIf StrExtrFileDlg = "rename" Or StrExtrFileDlg = "renameall" Then
                        If StrExtrFileDlg = "rename" Then StrExtrFileDlg = ""
                        'create new name for the file
                        Dim IntSameNameFileWithNumber As Integer = 1
                        Dim StrOldPath As String = StrExtrFilePath & "\" & TrNodeToExtr.Text
                        Dim StrNewPath As String = StrExtrFilePath & "\" & TrNodeToExtr.Text & "(1)"
                        Do
                            If TrNodeToExtr.Text.Contains(".") Then
                                StrNewPath = StrOldPath.Remove(StrOldPath.LastIndexOf(".")) & " (" & IntSameNameFileWithNumber & ")" & StrOldPath.Remove(0, StrOldPath.LastIndexOf("."))
                            Else
                                StrNewPath = StrOldPath & " (" & IntSameNameFileWithNumber & ")"
                            End If
                            If My.Computer.FileSystem.FileExists(StrNewPath) = False Then Exit Do Else IntSameNameFileWithNumber += 1
                        Loop
                        'the end
                        SubExtrFile(StrNewPath, TrNodeToExtr.Tag)
                    ElseIf StrExtrFileDlg = "skip" Or StrExtrFileDlg = "skipall" Then
                        If StrExtrFileDlg = "skip" Then StrExtrFileDlg = ""
                    ElseIf StrExtrFileDlg = "cancel" Then
                        StrExtrFileDlg = ""
                        BlnCancel = True
                        Exit Sub
                    End If
                Else
                    SubExtrFile(StrExtrFilePath & "\" & TrNodeToExtr.Text, TrNodeToExtr.Tag)
                End If

                ' The counter and bar advance only when the file was not cancelled. Skipped files
                ' still count.
                If BlnCancel Then : Exit Sub : End If
                IntTotFilesProgrsd += 1
                BlnShowProgress = False
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.ProgBar1.Value = (IntTotFilesProgrsd * 100) \ IntTotFilesToProgrs : FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & IntTotFilesProgrsd & "/" & IntTotFilesToProgrs & ")"
                End Sub))
            End If
        Catch ex As Exception
            ' Errors are reported and the extraction of this node stops, but BlnCancel is not set.
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Prepair Extract File")
        End Try
    End Sub

    'it handels the extract process from once file form source file
    'get the the message lenght to read characters to extract
    Private Sub SubExtrFile(ByVal StrPath As String, ByVal StrItemTag As String)
        ' This stays Nothing if the constructor throws, which the handler below checks.
        Dim FilExtr As FileStream
        Try
            FilExtr = New FileStream(StrPath, FileMode.Create)
            ' SrcFil's Position is moved and read here, so the lock keeps other users of SrcFil
            ' from interleaving their seeks and reads with this copy.
            SyncLock SrcFil
                SyncLock FilExtr
                    Dim BytNumLoop As Long
                    ' Tag fields are separated by "~". Field 0 is the start offset in SrcFil,
                    ' field 1 is the inclusive end offset, fields 2 and 3 are the creation and
                    ' last-write UTC times, and field 4 holds the attributes.
                    SrcFil.Position = CLng(StrItemTag.Split("~"c)(0))
                    Dim PassIndx As Integer = 0
                    ' This finds the password position for the start byte, as (Position -
                    ' MsgLstChr - 1) mod the password length. For example, Position 10, MsgLstChr
                    ' 3 and length 4 give 6 mod 4 = 2.
                    PassIndx = CInt((SrcFil.Position - MsgLstChr - 1L - ((SrcFil.Position - MsgLstChr - 1L) \ StrPasswrd.Length) * StrPasswrd.Length))
                    BytNumLoop = CLng(CDbl(StrItemTag.Split("~"c)(1)) - CDbl(StrItemTag.Split("~"c)(0)))
                    ' The bounds are inclusive, so the loop copies end minus start plus one bytes.
                    ' For example, "100~199" copies 100 bytes.
                    For I As Long = 0 To BytNumLoop
                        TmpByt = CByte(SrcFil.ReadByte)
                        ' Each output byte is the stored byte minus the current password character
                        ' code and DecMsgK, with 256 added once or twice to bring a negative
                        ' result back into byte range. For example, 10 - 97 - 5 = -92, and -92 +
                        ' 256 = 164.
                        If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK < 0 Then
                            If TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 < 0 Then
                                FilExtr.WriteByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256 + 256)
                            Else
                                FilExtr.WriteByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK + 256)
                            End If
                        Else
                            FilExtr.WriteByte(TmpByt - Asc(StrPasswrd.Chars(PassIndx)) - DecMsgK)
                        End If
                        'to loop in StrPasswrd to decrypt the letters by it
                        If PassIndx >= StrPasswrd.Length - 1 Then
                            ' The password index wraps to 0 after its last character, so the key
                            ' repeats over the file.
                            PassIndx = 0
                        Else
                            PassIndx += 1
                        End If
                        ' The flag is cleared at once, so each time it is raised gives only one
                        ' cross-thread update of the file bar.
                        If BlnShowProgress Then
                            BlnShowProgress = False
                            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                            ' This is the percent of bytes done so far. For example, I = 49 of 100
                            ' bytes gives 49.
                            FrmDProgrs.ProgBarFile.Value = CInt((I * 100L) \ (BytNumLoop + 1))
                            FrmDProgrs.LblProgrssFile.Text = "Current File Progress: " & FrmDProgrs.ProgBarFile.Value & "%"
                            End Sub))
                        End If
                        ' On cancel, the partly written output file is closed and left on disk,
                        ' and the dates and attributes are not applied.
                        If BlnCancel Then
                            FilExtr.Close()
                            Exit Sub
                        End If
                    Next
                    FilExtr.Close()
                End SyncLock
            End SyncLock
            ' The Tag's dates and attributes are applied after the stream is closed. Any parse or
            ' set failure is ignored, so the file is kept without them.
            Try
                My.Computer.FileSystem.GetFileInfo(StrPath).CreationTimeUtc = CDate(StrItemTag.Split("~"c)(2))
                My.Computer.FileSystem.GetFileInfo(StrPath).LastWriteTimeUtc = CDate(StrItemTag.Split("~"c)(3))
                My.Computer.FileSystem.GetFileInfo(StrPath).Attributes = CType(CInt(StrItemTag.Split("~"c)(4)), FileAttributes)
            Catch ex As Exception
            End Try

            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            FrmDProgrs.ProgBarFile.Value = 100
            FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 100%"
            End Sub))
        Catch ex As Exception
            ' This closes the output stream if it was opened before the failure.
            If FilExtr IsNot Nothing Then FilExtr.Close()
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Extract File")
        End Try
    End Sub

    ''' <summary>
    ''' Adds disk files as child nodes of TrNodSaveIn in the tree only; no bytes are read here. Each
    ''' new node keeps the source path in its Tag, and every change is recorded in StrChangesLog.
    ''' </summary>
    Private Sub SubAddFiles(ByVal StrsFilesList As String(), ByVal TrNodSaveIn As TreeNode)
        Try
            ' The dialog answer is local, so "...all" choices last only for this list of files.
            Dim StrFileNameDlg As String = ""
            For Each StrFilC As String In StrsFilesList
                ' Paths that are not existing files are passed over without a message.
                If My.Computer.FileSystem.FileExists(StrFilC) Then
                    'code of the add file in Add file function not its sub
                    Dim StrKey As String = "file " & My.Computer.FileSystem.GetFileInfo(StrFilC).Name 'A file added before the save is keyed "new file "
                    ' A clashing node added earlier in this session is keyed "new file ", so that
                    ' key is preferred when present.
                    If TrNodSaveIn.Nodes.ContainsKey("new " & StrKey) Then StrKey = "new " & StrKey
                    If TrNodSaveIn.Nodes.ContainsKey(StrKey) Then
                        'dialog
                        If StrFileNameDlg = "" Then
                            DlgFileOverwrite.TxtBxMsg.Text = "# File Already Exist: " & TrNodSaveIn.Nodes.Item(StrKey).FullPath
                            Try : DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & CDbl(TrNodSaveIn.Nodes.Item(StrKey).Tag.ToString.Split("~"c)(1)) - CDbl(TrNodSaveIn.Nodes.Item(StrKey).Tag.ToString.Split("~"c)(0)) + 1 & " | Date Created: " & TrNodSaveIn.Nodes.Item(StrKey).Tag.Split("~")(2)) : Catch ex As Exception : End Try
                            Dim FilInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(StrFilC)
                            DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & vbCrLf & "# File Adding: " & StrFilC)
                            DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & FilInfo.Length & " | Date Created: " & FilInfo.CreationTime)
                            ' The dialog is called directly here, without Invoke, so this runs on
                            ' the calling thread.
                            StrFileNameDlg = DlgFileOverwrite.FnResult
                        End If

                        If StrFileNameDlg = "overwrite" Or StrFileNameDlg = "overwriteall" Then
                            If StrFileNameDlg = "overwrite" Then StrFileNameDlg = ""
                            StrChangesLog &= "> Added (Overwrite) a file named """ & My.Computer.FileSystem.GetFileInfo(StrFilC).Name & """ in folder """ & TrNodSaveIn.FullPath & """" & vbCrLf & vbCrLf
                            ' Overwrite reuses the existing node. Its key is changed to "new file
                            ' " and its Tag becomes the source path, replacing its offset fields.
                            TrNodSaveIn.Nodes.Item(StrKey).Name = "new file " & My.Computer.FileSystem.GetFileInfo(StrFilC).Name
                            TrNodSaveIn.Nodes.Item("new file " & My.Computer.FileSystem.GetFileInfo(StrFilC).Name).Tag = StrFilC
                        ElseIf StrFileNameDlg = "rename" Or StrFileNameDlg = "renameall" Then
                            If StrFileNameDlg = "rename" Then StrFileNameDlg = ""
                            'create new name for the file
                            Dim IntSameNameFileWithNumber As Integer = 1
                            Dim StrOldName As String = My.Computer.FileSystem.GetFileInfo(StrFilC).Name
                            Dim StrNewName As String = My.Computer.FileSystem.GetFileInfo(StrFilC).Name
                            Do
                                If StrOldName.Contains(".") Then
                                    StrNewName = StrOldName.Remove(StrOldName.LastIndexOf(".")) & " (" & IntSameNameFileWithNumber & ")" & StrOldName.Remove(0, StrOldName.LastIndexOf("."))
                                Else
                                    StrNewName = StrOldName & " (" & IntSameNameFileWithNumber & ")"
                                End If
                                ' A candidate name must be free under both key forms, for stored
                                ' files and for files added earlier in this session.
                                If TrNodSaveIn.Nodes.ContainsKey("file " & StrNewName) = False AndAlso TrNodSaveIn.Nodes.ContainsKey("new file " & StrNewName) = False Then Exit Do Else IntSameNameFileWithNumber += 1
                            Loop
                            'the end
                            StrChangesLog &= "> Added a file named """ & StrNewName & """ in folder """ & TrNodSaveIn.FullPath & """" & vbCrLf & vbCrLf
                            ' The numbered name becomes both the node text and the "new file "
                            ' key.
                            TrNodSaveIn.Nodes.Add(StrNewName).Name = "new file " & StrNewName
                            TrNodSaveIn.Nodes.Item("new file " & StrNewName).Tag = StrFilC
                        ElseIf StrFileNameDlg = "skip" Or StrFileNameDlg = "skipall" Then
                            If StrFileNameDlg = "skip" Then StrFileNameDlg = ""
                        ElseIf StrFileNameDlg = "cancel" Then
                            StrFileNameDlg = ""
                            BlnCancel = True
                            ' Cancel sets BlnCancel and stops adding the rest of the list. Files
                            ' already added stay in the tree.
                            Exit For
                        End If
                    Else
                        ' With no clash, the file is added under its own name.
                        StrChangesLog &= "> Added a file named """ & My.Computer.FileSystem.GetFileInfo(StrFilC).Name & """ in folder """ & TrNodSaveIn.FullPath & """" & vbCrLf & vbCrLf
                        TrNodSaveIn.Nodes.Add(My.Computer.FileSystem.GetFileInfo(StrFilC).Name).Name = "new file " & My.Computer.FileSystem.GetFileInfo(StrFilC).Name
                        TrNodSaveIn.Nodes.Item("new file " & My.Computer.FileSystem.GetFileInfo(StrFilC).Name).Tag = StrFilC
                    End If
                End If
            Next
        Catch ex As Exception
            ' On an error, the stack trace is shown and the remaining files are not added.
            MsgBox("Error Adding Files" & ex.StackTrace)
        End Try
    End Sub

End Class
