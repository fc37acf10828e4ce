' Searches the folder and file nodes of TreeView1 by name and extracts chosen nodes on a
' background thread. SubSearch walks the tree, fills LstViewSearch and keeps each matching node in
' ArrTrNodSrchColl, storing the node's index there in the list item's Name. SubThrExtr and
' SubThrExtrTmp check that the current view has a selection, then set the shared fields
' StrExtrFilePath, BlnCancel, StrPasswrd and StrExtrFileDlg. They show FrmDProgrs and start an STA
' thread running SubExtr or SubExtrTmp. Those workers count the nodes, hand each one to
' SubExtrTrNod, report through FrmDProgrs.Invoke, and reset the shared flags when they finish or
' fail.
Imports System.IO

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists every node whose text contains all space-separated words of StrSearchTerm, ignoring
    ''' case. AllDir searches the whole tree under "\". Otherwise the search covers
    ''' TrNodeLstViewDir, recursively when SubDir is True or only its direct children when it is
    ''' False.
    ''' </summary>
    Private Sub SubSearch(ByVal StrSearchTerm As String, ByVal AllDir As Boolean, Optional ByVal SubDir As Boolean = True)
        Try
            LstViewSearch.Items.Clear()
            ' Cleared together with the list, so that the index stored in each item's Name matches
            ' this collection.
            ArrTrNodSrchColl.Clear()
            Dim IntTotNodCount As Integer = 0
            Dim TrNodeLoopDir As TreeNode
            If AllDir = True Then
                ' An empty root jumps to FinishSearch, so the sorter and the selection label are
                ' still refreshed on an empty result.
                If Not TreeView1.Nodes.Item("\").GetNodeCount(False) > 0 Then
                    GoTo FinishSearch
                Else
                    TrNodeLoopDir = TreeView1.Nodes.Item("\").Nodes(0)
                    ' The count covers every descendant of the root, so the walk below visits each
                    ' node exactly once.
                    IntTotNodCount = TreeView1.Nodes.Item("\").GetNodeCount(True)
                End If
            Else
                If Not TrNodeLstViewDir.GetNodeCount(False) > 0 Then GoTo FinishSearch
                TrNodeLoopDir = TrNodeLstViewDir.Nodes(0)
                ' The count decides how far the walk goes: all descendants when recursing, only
                ' direct children otherwise.
                If SubDir = True Then
                    IntTotNodCount = TrNodeLstViewDir.GetNodeCount(True)
                Else
                    IntTotNodCount = TrNodeLstViewDir.GetNodeCount(False)
                End If
            End If
            LstViewSearch.BeginUpdate()
            ' Each pass checks one node and then steps to the next one. The loop count alone ends
            ' the walk, so the last step may move outside the searched subtree without harm.
            ' Example: a folder with 2 children, one holding 3 files, gives GetNodeCount(True) =
            ' 5, so there are five passes.
            For IntNodCounter As Integer = 1 To IntTotNodCount
                ' Nodes whose full path is two characters or fewer are skipped but still count
                ' toward the walk.
                If TrNodeLoopDir.FullPath.Length > 2 Then
                    Dim IntSrchWrdCountTot, IntSrchWrdCount As Integer
                    Dim StrSrchTermWrd As String
                    IntSrchWrdCountTot = 0 : IntSrchWrdCount = 0
                    ' A node matches only when every word is found, so the total and matched
                    ' counts must be equal. An empty term, or the empty words produced by doubled
                    ' spaces, match any text, because Contains("") is True.
                    For Each StrSrchTermWrd In StrSearchTerm.Split(New [Char]() {" "c})
                        IntSrchWrdCountTot = IntSrchWrdCountTot + 1
                        If TrNodeLoopDir.Text.ToLower.Contains(StrSrchTermWrd.ToLower) Then
                            IntSrchWrdCount = IntSrchWrdCount + 1
                        End If
                    Next
                    If IntSrchWrdCountTot = IntSrchWrdCount Then
                        ArrTrNodSrchColl.Add(TrNodeLoopDir)
                        If TrNodeLoopDir.ImageKey.Contains("0folder") Then
                            With LstViewSearch.Items.Add(TrNodeLoopDir.Text)
                                ' The index into ArrTrNodSrchColl goes into Name, which SubExtr
                                ' later uses to get the TreeNode back.
                                .Name = ArrTrNodSrchColl.Count - 1
                                .Tag = TrNodeLoopDir.Tag
                                .ImageKey = TrNodeLoopDir.ImageKey
                                .ForeColor = TrNodeLoopDir.ForeColor
                                .UseItemStyleForSubItems = False
                                ' Folder tags are "date~attributes". A folder with an empty Tag
                                ' gets no sub-items at all.
                                If .Tag = "" Then
                                Else
                                    .SubItems.Add(TrNodeLoopDir.Parent.FullPath)
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    ' The stored date is converted to local time for display.
                                    .SubItems.Add(CDate(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(0)).ToLocalTime)
                                    .SubItems.Add(CType(CInt(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(1)), FileAttributes).ToString)
                                End If
                            End With
                        Else
                            With LstViewSearch.Items.Add(TrNodeLoopDir.Text)
                                .Name = ArrTrNodSrchColl.Count - 1
                                .Tag = TrNodeLoopDir.Tag
                                .ImageKey = TrNodeLoopDir.ImageKey
                                .ForeColor = TrNodeLoopDir.ForeColor
                                .UseItemStyleForSubItems = False
                                ' File tags are split on "~": fields 0 and 1 give an inclusive
                                ' range whose length is the size, fields 2 and 3 are dates, and
                                ' field 4 is the attributes. Example: "100~4099" gives 4099 − 100
                                ' + 1 = 4000 bytes.
                                Dim StrSizeAll As String = CDbl(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(1)) - CDbl(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(0)) + 1
                                ' The unit thresholds are 1024, 1024000 and 1024000000, while the
                                ' divisors are powers of 1024. So 1,030,000 bytes falls in the MB
                                ' branch and shows as "0.98 MB".
                                If CDbl(StrSizeAll) < 1024 Then
                                    StrSizeAll = StrSizeAll & " B"
                                ElseIf CDbl(StrSizeAll) >= 1024 AndAlso CDbl(StrSizeAll) < 1024000 Then
                                    ' Integer division truncates. Example: 4000 \ 1024 = 3, which
                                    ' shows as "3 KB".
                                    StrSizeAll = CLng(StrSizeAll) \ 1024 & " KB"
                                ElseIf CDbl(StrSizeAll) >= 1024000 AndAlso CDbl(StrSizeAll) < 1024000000 Then
                                    StrSizeAll = CDbl(StrSizeAll) / 1024 / 1024
                                    ' The number is cut off at two decimals, not rounded, and only
                                    ' when its text form contains a "." with more than two digits
                                    ' after it.
                                    If StrSizeAll.Contains(".") AndAlso StrSizeAll.Length > StrSizeAll.IndexOf(".") + 3 Then
                                        If CDbl(StrSizeAll) < 100 Then
                                            ' Example: 5,000,000 bytes / 1048576 = 4.768…, which
                                            ' shows as "4.76 MB". Values of 100 MB or more lose
                                            ' the decimals entirely, so 150,000,000 bytes shows as
                                            ' "143 MB".
                                            StrSizeAll = StrSizeAll.Remove(StrSizeAll.IndexOf(".") + 3) & " MB"
                                        Else
                                            StrSizeAll = StrSizeAll.Remove(StrSizeAll.IndexOf(".")) & " MB"
                                        End If
                                    Else
                                        StrSizeAll = StrSizeAll & " MB"
                                    End If
                                ElseIf CDbl(StrSizeAll) >= 1024000000 Then
                                    ' Example: 2,000,000,000 bytes / 1073741824 = 1.8626…, which
                                    ' shows as "1.86 GB".
                                    StrSizeAll = CDbl(StrSizeAll) / 1024 / 1024 / 1024
                                    If StrSizeAll.Contains(".") AndAlso StrSizeAll.Length > StrSizeAll.IndexOf(".") + 3 Then
                                        StrSizeAll = StrSizeAll.Remove(StrSizeAll.IndexOf(".") + 3) & " GB"
                                    Else
                                        StrSizeAll = StrSizeAll & " GB"
                                    End If
                                End If
                                .SubItems.Add(TrNodeLoopDir.Parent.FullPath)
                                .SubItems.Add(StrSizeAll)
                                ' Field 3 fills the first date column and field 2 the second.
                                .SubItems.Add(CDate(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(3)).ToLocalTime)
                                .SubItems.Add(CDate(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(2)).ToLocalTime)
                                ' The extension keeps its dot and takes only the last one, so
                                ' "a.tar.gz" gives ".gz".
                                If .Text.Contains(".") Then
                                    .SubItems.Add(.Text.Remove(0, .Text.LastIndexOf(".")))
                                Else
                                    .SubItems.Add("")
                                End If
                                .SubItems.Add(CType(CInt(TrNodeLoopDir.Tag.ToString.Split(New [Char]() {"~"c})(4)), FileAttributes).ToString)
                            End With
                        End If
                    End If
                End If

                If AllDir = True Then
                    ' This is a pre-order step: go into the first child if there is one. Otherwise
                    ' climb while the node is the last of its siblings, then move to the next
                    ' sibling.
                    If TrNodeLoopDir.GetNodeCount(False) > 0 Then
                        TrNodeLoopDir = TrNodeLoopDir.Nodes(0)
                    Else
                        Do
                            If TrNodeLoopDir.Level > 0 Then
                                If TrNodeLoopDir.Index = TrNodeLoopDir.Parent.LastNode.Index Then
                                    TrNodeLoopDir = TrNodeLoopDir.Parent
                                Else
                                    TrNodeLoopDir = TrNodeLoopDir.NextNode
                                    Exit Do
                                End If
                            Else
                                ' At level 0 there is no Parent to compare against, so the walk
                                ' moves straight to the next top-level node.
                                TrNodeLoopDir = TrNodeLoopDir.NextNode
                                Exit Do
                            End If
                        Loop
                    End If
                ElseIf SubDir = True Then
                    If TrNodeLoopDir.GetNodeCount(False) > 0 Then
                        TrNodeLoopDir = TrNodeLoopDir.Nodes(0)
                    Else
                        Do
                            If TrNodeLoopDir.Level > 0 Then
                                If TrNodeLoopDir.Index = TrNodeLoopDir.Parent.LastNode.Index Then
                                    TrNodeLoopDir = TrNodeLoopDir.Parent
                                Else
                                    TrNodeLoopDir = TrNodeLoopDir.NextNode
                                    Exit Do
                                End If
                            Else
                                TrNodeLoopDir = TrNodeLoopDir.NextNode
                                Exit Do
                            End If
                        Loop
                    End If
                Else
                    ' In non-recursive mode only the siblings under TrNodeLstViewDir are visited.
                    TrNodeLoopDir = TrNodeLoopDir.NextNode
                End If
                ' BlnCancel is checked after each node, so a search stops between nodes.
                If BlnCancel = True Then Exit For
            Next
FinishSearch:
            LstViewSearch.Sort()
            ' The sorter uses the search view's saved column and the current sort order.
            LstViewSearch.ListViewItemSorter = New ListViewSorter(IntSortColumnSrch, LstViewSearch.Sorting)
            LstViewSearch.EndUpdate()
            LblNumSelFilsLVSrch.Text = LstViewSearch.SelectedItems.Count & " of " & LstViewSearch.Items.Count & " items selected"
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Search")
            ' Ends the update begun before the loop, so the list does not stay frozen after an
            ' error.
            LstViewSearch.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Prepares extraction of a single node into a mirror of its parent path under the user's temp
    ''' folder, then runs SubExtrTmp on a new thread. The node must have a Parent; otherwise the
    ''' exception is caught below.
    ''' </summary>
    Public Sub SubThrExtrTmp(ByVal TrNod As TreeNode)
        Try
            Dim BlnCanExec As Boolean = False
            ' The view mode chosen in CombBoxView decides which control must have a selection.
            ' Unknown modes fall back to ListView1.
            If CombBoxView.SelectedItem.ToString.ToLower = "search" Then
                If LstViewSearch.SelectedItems.Count > 0 Then
                    BlnCanExec = True
                End If
            ElseIf CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                If Not TreeView1.SelectedNode Is Nothing Then
                    BlnCanExec = True
                End If
            Else
                If ListView1.SelectedItems.Count > 0 Then
                    BlnCanExec = True
                End If
            End If
            If BlnCanExec = True Then
                ' Creates "SFE TMP" and then the subfolder named after the node's parent path, so
                ' that the extracted file's place in the tree is kept.
                If Not FileIO.FileSystem.DirectoryExists(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE TMP") Then
                    FileIO.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE TMP")
                End If
                If Not FileIO.FileSystem.DirectoryExists(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE TMP" & TrNod.Parent.FullPath) Then
                    FileIO.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE TMP" & TrNod.Parent.FullPath)
                End If
                StrExtrFilePath = My.Computer.FileSystem.SpecialDirectories.Temp & "\SFE TMP" & TrNod.Parent.FullPath
                BlnCancel = False
                ' The password is copied from Form1 before the worker starts, so the worker reads
                ' it from this form's field.
                StrPasswrd = Form1.StrPasswrd
                BlnShowProgress = False

                TmrProgress.Start()
                ' The temp path sets StrExtrFileDlg to "overwriteall", while SubThrExtr sets it to
                ' an empty string.
                StrExtrFileDlg = "overwriteall"
                FrmDProgrs.BoolAllowExit = False
                FrmDProgrs.LblWait.Text = "Extracting File, Please Wait"
                FrmDProgrs.StrSender = "filebrowserextr"
                FrmDProgrs.Show()
                With New System.Threading.Thread(AddressOf SubExtrTmp)
                    ' The worker thread is set to single-threaded apartment mode before Start;
                    ' this setting cannot be changed after the thread has started.
                    .SetApartmentState(System.Threading.ApartmentState.STA)
                    .Start(TrNod)
                End With
            End If
        Catch ex As Exception
            ' Restores the shared flags and stops the timer, so a failed preparation does not
            ' block the next extraction.
            BlnShowProgress = False
            BlnCancel = False
            StrExtrFileDlg = ""
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
            StrExtrFilePath = ""
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Extract Temp Thread Prepair")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. All progress-window changes go through FrmDProgrs.Invoke.
    ''' </summary>
    Public Sub SubExtrTmp(ByVal TrNod As TreeNode)
        Try
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            FrmDProgrs.LblProgrss.Text = "Overall Progress: 0%"
            End Sub))
            IntTotFilesToProgrs = 0 : IntTotFilesProgrsd = 0

            ' The total counts the node itself plus all its descendants. A folder holding 3 files
            ' and one subfolder with 2 files gives 6 + 1 = 7.
            IntTotFilesToProgrs = TrNod.GetNodeCount(True) + 1
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            FrmDProgrs.LblProgrss.Text = "Overall Progress: 0% (0/" & IntTotFilesToProgrs & ")"
            End Sub))
            ' SubExtrTrNod does the extraction of this node and its subtree and may leave
            ' BlnCancel set.
            SubExtrTrNod(TrNod)
            If BlnCancel = True Then
            End If
            If BlnCancel = True Then
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "%"
                FrmDProgrs.LblWait.Text = "Process canceled by user..!"
                FrmDProgrs.LblWait.ForeColor = Color.Red
                End Sub))
            Else
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.ProgBarFile.Value = 100
                FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 100%"
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: 100%"
                FrmDProgrs.LblWait.Text = "Done..!"
                FrmDProgrs.LblWait.ForeColor = Color.DarkGreen
                End Sub))
                ' Opens the extracted item through the shell, using the program associated with
                ' its type. After that the path is cleared.
                Process.Start(StrExtrFilePath & "\" & TrNod.Text)
                StrExtrFilePath = ""
                FrmDProgrs.BoolAllowExit = True
                FrmDProgrs.Invoke(New MethodInvoker(AddressOf FrmDProgrs.Close)) 'Closed by the thread that owns it
            End If
            ' These resets run after both a cancel and a success. A canceled temp run keeps
            ' StrExtrFilePath.
            BlnShowProgress = False
            BlnCancel = False
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
            StrExtrFileDlg = ""
        Catch ex As Exception
            ' Clears the same shared state as the normal finish and also empties the path.
            BlnShowProgress = False
            BlnCancel = False
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
            StrExtrFilePath = ""
            StrExtrFileDlg = ""
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Extract Temp")
        End Try
    End Sub
    ''' <summary>
    ''' Prepares extraction of the current selection into a folder the user chooses, then runs
    ''' SubExtr on a new thread.
    ''' </summary>
    Private Sub SubThrExtr()
        Try
            Dim BlnCanExec As Boolean = False
            If CombBoxView.SelectedItem.ToString.ToLower = "search" Then
                If LstViewSearch.SelectedItems.Count > 0 Then
                    BlnCanExec = True
                End If
            ElseIf CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                If Not TreeView1.SelectedNode Is Nothing Then
                    BlnCanExec = True
                End If
            Else
                If ListView1.SelectedItems.Count > 0 Then
                    BlnCanExec = True
                End If
            End If
            If BlnCanExec = True Then
                ' The folder dialog appears only when no path is stored. A path left over from an
                ' earlier run is reused without asking.
                If StrExtrFilePath = "" Then
                    If FolBrFileExtrct.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    Else
                        StrExtrFilePath = FolBrFileExtrct.SelectedPath
                    End If
                End If
                If StrExtrFilePath <> "" Then
                    BlnCancel = False
                    StrPasswrd = Form1.StrPasswrd
                    BlnShowProgress = False

                    TmrProgress.Start()
                    ' An empty StrExtrFileDlg is used here instead of the temp path's
                    ' "overwriteall".
                    StrExtrFileDlg = ""
                    FrmDProgrs.BoolAllowExit = False
                    FrmDProgrs.LblWait.Text = "Extracting File, Please Wait"
                    FrmDProgrs.StrSender = "filebrowserextr"
                    FrmDProgrs.Show()
                    With New System.Threading.Thread(AddressOf SubExtr)
                        .SetApartmentState(System.Threading.ApartmentState.STA)
                        .Start()
                    End With
                End If
            End If
        Catch ex As Exception
            BlnShowProgress = False
            BlnCancel = False
            StrExtrFileDlg = ""
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
            StrExtrFilePath = ""
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Extract Thread Prepair")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It first counts every node it will extract, so the label can show
    ''' the total, and then extracts them in a second pass.
    ''' </summary>
    Private Sub SubExtr()
        Try
            IntTotFilesToProgrs = 0 : IntTotFilesProgrsd = 0
            If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                ' Tree view mode extracts only the selected node and its subtree.
                IntTotFilesToProgrs = TreeView1.SelectedNode.GetNodeCount(True) + 1
                FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                FrmDProgrs.LblProgrss.Text = "Overall Progress: 0% (0/" & IntTotFilesToProgrs & ")"
                End Sub))
                SubExtrTrNod(TreeView1.SelectedNode)
                If BlnCancel = True Then
                End If
            Else
                If CombBoxView.SelectedItem.ToString.ToLower = "search" Then
                    For Each LstItm As ListViewItem In LstViewSearch.SelectedItems
                        IntTotFilesToProgrs = IntTotFilesToProgrs + 1
                        ' The item's Name holds the index into ArrTrNodSrchColl saved by
                        ' SubSearch. Each selected item adds 1 plus its descendant count.
                        IntTotFilesToProgrs = IntTotFilesToProgrs + CType(ArrTrNodSrchColl.Item(LstViewSearch.Items(LstItm.Name).Name), TreeNode).GetNodeCount(True)
                    Next
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: 0% (0/" & IntTotFilesToProgrs & ")"
                    End Sub))
                    For Each LstItm As ListViewItem In LstViewSearch.SelectedItems
                        SubExtrTrNod(CType(ArrTrNodSrchColl.Item(LstViewSearch.Items(LstItm.Name).Name), TreeNode))

                        ' Cancel is checked between top-level selections. Checks inside a subtree
                        ' are up to SubExtrTrNod.
                        If BlnCancel = True Then Exit For
                    Next
                Else
                    For Each LstItm As ListViewItem In ListView1.SelectedItems
                        ' Only list items whose Name matches a child key of TrNodeLstViewDir are
                        ' counted and extracted, and the same test is applied in both passes so
                        ' the counts agree.
                        If TrNodeLstViewDir.Nodes.ContainsKey(LstItm.Name) Then
                            IntTotFilesToProgrs = IntTotFilesToProgrs + 1
                            IntTotFilesToProgrs = IntTotFilesToProgrs + TrNodeLstViewDir.Nodes(LstItm.Name).GetNodeCount(True)
                        End If
                    Next
                    FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
                    FrmDProgrs.LblProgrss.Text = "Overall Progress: 0% (0/" & IntTotFilesToProgrs & ")"
                    End Sub))
                    For Each LstItm As ListViewItem In ListView1.SelectedItems
                        If TrNodeLstViewDir.Nodes.ContainsKey(LstItm.Name) Then
                            SubExtrTrNod(TrNodeLstViewDir.Nodes(LstItm.Name))
                        End If

                        If BlnCancel = True Then Exit For
                    Next
                End If
            End If
            FrmDProgrs.Invoke(New MethodInvoker(Sub() 'Updated by the thread that owns the progress window
            If BlnCancel = True Then
                ' On cancel the label shows the processed and total counts as they stand.
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & IntTotFilesProgrsd & "/" & IntTotFilesToProgrs & ")"
                FrmDProgrs.LblWait.Text = "Process canceled by user..!"
                FrmDProgrs.LblWait.ForeColor = Color.Red
            Else
                FrmDProgrs.ProgBarFile.Value = 100
                FrmDProgrs.LblProgrssFile.Text = "Current File Progress: 100%"
                FrmDProgrs.ProgBar1.Value = 100
                FrmDProgrs.LblProgrss.Text = "Overall Progress: " & FrmDProgrs.ProgBar1.Value & "% (" & IntTotFilesProgrsd & "/" & IntTotFilesToProgrs & ")"
                FrmDProgrs.LblWait.Text = "Done..!"
                FrmDProgrs.LblWait.ForeColor = Color.DarkGreen
                ' The destination is cleared only on success, so after a cancel the next
                ' SubThrExtr call reuses the same folder.
                StrExtrFilePath = ""
            End If
            End Sub))
            ' Resets the shared state so the next extraction starts without a pending cancel and
            ' the progress window may be closed.
            BlnShowProgress = False
            BlnCancel = False
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
        Catch ex As Exception
            BlnShowProgress = False
            BlnCancel = False
            FrmDProgrs.BoolAllowExit = True
            TmrProgress.Stop()
            StrExtrFilePath = ""
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Extract")
        End Try
    End Sub
End Class
