' Pastes copied or cut nodes, steps back to a parent folder, renames nodes in place and shows
' details for the selected node of a folder tree. Folders and files are told apart by "0folder" in
' a node's ImageKey, and their keys differ: a folder node's Name equals its text, while a file
' node's Name is "file " plus its text, so every duplicate check builds the matching key. A node's
' Tag is a "~"-separated string: for files, field 1 minus field 0 plus 1 gives the size, fields 2
' and 3 hold the creation and modification dates, and field 4 feeds GetIcon; for folders, field 0
' holds the creation date. Pastes append to StrChangesLog and renames call SubPrepSave, while
' selection changes, including those made by the back button, run through TreeView1_AfterSelect.
Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

#Region "SubPaste"
    ''' <summary>
    ''' Adds clones of every node in ArrTrNodPasteColl under the destination folder, resolving name
    ''' clashes by renaming, asking the user, or showing DlgFileOverwrite. When BlnCut is set, each
    ''' original is removed after its clone is added, which turns the copy into a move.
    ''' </summary>
    Private Sub SubPaste()
        Try
            If BlnPaste Then
                Dim i As Integer
                ' StrPaste holds the user's answer from the overwrite dialog; single answers are
                ' reset to "" after use so the dialog appears again, while the "...all" answers
                ' persist for the rest of the loop.
                Dim StrAction, StrItmName, StrNewName, StrPaste As String
                Dim TrNodeDest, TrNodePasteNew As TreeNode
                StrPaste = ""
                If Not BlnCut Then
                    StrAction = "Copied"
                Else
                    StrAction = "Moved"
                End If
                TrNodeDest = Nothing
                ' The destination depends on the view: in tree mode a selected file pastes into
                ' its parent folder; in search mode no destination is set, so nothing is pasted;
                ' otherwise the folder shown in the list view is used.
                If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                    If TreeView1.SelectedNode.ImageKey.Contains("0folder") Then
                        TrNodeDest = TreeView1.SelectedNode
                    Else
                        TrNodeDest = TreeView1.SelectedNode.Parent
                    End If
                ElseIf CombBoxView.SelectedItem.ToString.ToLower = "search" Then

                Else
                    TrNodeDest = TrNodeLstViewDir
                End If
                If TrNodeDest IsNot Nothing Then
                    For Each loopNode As TreeNode In ArrTrNodPasteColl
                        ' Appending the path separator stops a sibling that only shares a prefix
                        ' from matching, e.g. destination "Root\Docs2" is not treated as inside
                        ' "Root\Docs", while "Root\Docs\Sub" is.
                        If BlnCut AndAlso (TrNodeDest Is loopNode OrElse TrNodeDest.FullPath.StartsWith(loopNode.FullPath & TreeView1.PathSeparator)) Then MsgBox("The destination folder is inside the folder """ & loopNode.Text & """ being moved") : Continue For
                        ' ContainsKey uses the same key form as the node being pasted, so a folder
                        ' only clashes with a folder and a file only with a file.
                        If TrNodeDest.Nodes.ContainsKey(loopNode.Name) Then
                            ' Pasting into the node's own parent always clashes with the node
                            ' itself, so a " - Copy n" name is generated instead of asking the
                            ' user.
                            If loopNode.Parent.Equals(TrNodeDest) Then
                                If loopNode.ImageKey.Contains("0folder") Then
                                    i = 1
                                    StrItmName = loopNode.Text
                                    StrNewName = loopNode.Text
                                    ' Counts up from 1 until no sibling uses the name, e.g. with
                                    ' "Photos - Copy 1" already present the clone becomes "Photos
                                    ' - Copy 2".
                                    Do
                                        StrNewName = StrItmName & " - Copy " & i
                                        If TrNodeDest.Nodes.ContainsKey(StrNewName) Then
                                            i += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop
                                    ' TreeNode.Clone copies the node together with its whole
                                    ' subtree, so a pasted folder keeps its contents.
                                    TrNodePasteNew = loopNode.Clone
                                    TrNodePasteNew.Name = StrNewName
                                    TrNodePasteNew.Text = StrNewName
                                    TrNodeDest.Nodes.Add(TrNodePasteNew)
                                    StrChangesLog &= "> " & StrAction & " folder (Rename) """ & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & StrNewName & """" & vbCrLf & vbCrLf
                                    If BlnCut Then loopNode.Remove()
                                Else
                                    i = 1
                                    StrItmName = loopNode.Text
                                    StrNewName = loopNode.Text

                                    ' The counter goes before the last extension: "report.txt"
                                    ' becomes "report - Copy 1.txt", and a name with no dot such
                                    ' as "README" becomes "README - Copy 1".
                                    Do
                                        If StrItmName.Contains(".") Then
                                            StrNewName = StrItmName.Remove(StrItmName.LastIndexOf(".")) & " - Copy " & i & StrItmName.Remove(0, StrItmName.LastIndexOf("."))
                                        Else
                                            StrNewName = StrItmName & " - Copy " & i
                                        End If
                                        ' File keys carry the "file " prefix, so the generated
                                        ' name must be checked with that prefix too.
                                        If TrNodeDest.Nodes.ContainsKey("file " & StrNewName) Then
                                            i += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop

                                    TrNodePasteNew = loopNode.Clone
                                    TrNodePasteNew.Name = "file " & StrNewName
                                    TrNodePasteNew.Text = StrNewName
                                    TrNodeDest.Nodes.Add(TrNodePasteNew)
                                    StrChangesLog &= "> " & StrAction & " file (Rename) """ & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & StrNewName & """" & vbCrLf & vbCrLf
                                    If BlnCut Then loopNode.Remove()
                                End If
                            Else
                                If loopNode.ImageKey.Contains("0folder") Then
                                    ' Numbering for a clashing folder from another location starts
                                    ' at 2, giving names such as "Photos (2)" and then "Photos
                                    ' (3)".
                                    i = 2
                                    StrNewName = loopNode.Text & "(" & i & ")"
                                    Do
                                        If TrNodeDest.Nodes.ContainsKey(loopNode.Text & " (" & i & ")") Then
                                            i += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop
                                    StrNewName = loopNode.Text & " (" & i & ")"

                                    ' Answering No skips this folder entirely; nothing is added or
                                    ' logged and a cut original stays in place.
                                    If MsgBox("Folder with name '" & loopNode.Text & "' already exist" & vbCrLf & "Do you want to rename it to '" & StrNewName & "'?" & vbCrLf & vbCrLf & "No = Skip Folder", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                        TrNodePasteNew = loopNode.Clone
                                        TrNodePasteNew.Name = StrNewName
                                        TrNodePasteNew.Text = StrNewName
                                        TrNodeDest.Nodes.Add(TrNodePasteNew)
                                        StrChangesLog &= "> " & StrAction & " (Rename) folder """ & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & StrNewName & """" & vbCrLf & vbCrLf
                                        If BlnCut Then loopNode.Remove()
                                    End If
                                Else
                                    ' The dialog is only shown when no "...all" answer is still
                                    ' active; it shows the size and creation date of both the
                                    ' existing and the incoming file.
                                    If StrPaste = "" Then
                                        DlgFileOverwrite.TxtBxMsg.Text = "# File Already Exist: " & TrNodeDest.Nodes(loopNode.Name).FullPath
                                        Try
                                            ' Size is field 1 minus field 0 plus 1, e.g. a Tag
                                            ' starting "100~199~" gives 100 bytes; a malformed Tag
                                            ' only drops this detail line, because the exception
                                            ' is swallowed.
                                            DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & (CDbl(TrNodeDest.Nodes(loopNode.Name).Tag.ToString.Split("~")(1)) - CDbl(TrNodeDest.Nodes(loopNode.Name).Tag.ToString.Split("~")(0)) + 1) & " | Date Created: " & TrNodeDest.Nodes(loopNode.Name).Tag.Split("~")(2))
                                        Catch ex As Exception
                                        End Try

                                        DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & vbCrLf & "# File Pasted: " & loopNode.FullPath)
                                        Try
                                            DlgFileOverwrite.TxtBxMsg.AppendText(vbCrLf & "   Size: " & (CDbl(loopNode.Tag.ToString.Split("~")(1)) - CDbl(loopNode.Tag.ToString.Split("~")(0)) + 1) & " | Date Created: " & loopNode.Tag.Split("~")(2))
                                        Catch ex As Exception
                                        End Try
                                        ' FnResult supplies one of the answers compared below; an
                                        ' answer matching none of them leaves the item unpasted
                                        ' and keeps StrPaste set, so the dialog is not shown again
                                        ' for the remaining clashes.
                                        StrPaste = DlgFileOverwrite.FnResult
                                    End If

                                    If StrPaste = "overwrite" Or StrPaste = "overwriteall" Then
                                        If StrPaste = "overwrite" Then StrPaste = ""
                                        ' The clashing sibling is removed before the clone is
                                        ' added, so the destination never holds two nodes with the
                                        ' same key.
                                        TrNodeDest.Nodes(loopNode.Name).Remove()
                                        TrNodeDest.Nodes.Add(loopNode.Clone)
                                        StrChangesLog &= "> " & StrAction & " (Overwrite) file """ & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & loopNode.Text & """" & vbCrLf & vbCrLf
                                        If BlnCut Then loopNode.Remove()
                                    ElseIf StrPaste = "rename" Or StrPaste = "renameall" Then
                                        If StrPaste = "rename" Then StrPaste = ""
                                        i = 1
                                        StrItmName = loopNode.Text
                                        StrNewName = loopNode.Text

                                        ' Rename numbering starts at 1 and goes before the
                                        ' extension, e.g. "data.csv" becomes "data (1).csv", or
                                        ' "data (2).csv" if that is taken.
                                        Do
                                            If StrItmName.Contains(".") Then
                                                StrNewName = StrItmName.Remove(StrItmName.LastIndexOf(".")) & " (" & i & ")" & StrItmName.Remove(0, StrItmName.LastIndexOf("."))
                                            Else
                                                StrNewName = StrItmName & " (" & i & ")"
                                            End If
                                            If TrNodeDest.Nodes.ContainsKey("file " & StrNewName) Then
                                                i += 1
                                            Else
                                                Exit Do
                                            End If
                                        Loop

                                        TrNodePasteNew = loopNode.Clone
                                        TrNodePasteNew.Name = "file " & StrNewName
                                        TrNodePasteNew.Text = StrNewName
                                        TrNodeDest.Nodes.Add(TrNodePasteNew)
                                        StrChangesLog &= "> " & StrAction & " file (Rename) """ & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & StrNewName & """" & vbCrLf & vbCrLf
                                        If BlnCut Then loopNode.Remove()
                                    ElseIf StrPaste = "skip" Or StrPaste = "skipall" Then
                                        If StrPaste = "skip" Then StrPaste = ""
                                    ElseIf StrPaste = "cancel" Then
                                        ' Cancel stops the whole loop, so items after this one are
                                        ' neither pasted nor, for a cut, removed from their
                                        ' source.
                                        StrPaste = ""
                                        Exit For
                                    End If
                                End If
                            End If
                        Else
                            ' No clash: the clone keeps the original Name and Text, and the log
                            ' line says whether a file or a folder was moved or copied.
                            TrNodeDest.Nodes.Add(loopNode.Clone)
                            Dim StrItmFldr As String = " file "
                            If loopNode.ImageKey.Contains("0folder") Then StrItmFldr = " folder "
                            StrChangesLog &= "> " & StrAction & StrItmFldr & """" & loopNode.FullPath & """ to """ & TrNodeDest.FullPath & "\" & loopNode.Text & """" & vbCrLf & vbCrLf
                            If BlnCut Then loopNode.Remove()
                        End If
                    Next
                End If

                ' A cut can be pasted only once, so the paste state is cleared; after a copy the
                ' collection stays filled and can be pasted again.
                If BlnCut Then
                    BlnPaste = False
                    ArrTrNodPasteColl.Clear()
                End If
                ' This runs whenever BlnPaste was set, even if every item was skipped.
                SubLoadInView()
                BlnChanges = True

            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Paste")
        End Try
    End Sub
#End Region

#Region "BtnBack_Click"
    ''' <summary>
    ''' Ctrl+click switches to the search view instead of going up a level.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        Try
            If My.Computer.Keyboard.CtrlKeyDown Then
                CombBoxView.SelectedItem = "Search"
                LstViewSearch.Focus()
            Else
                ' At level 0 the list view already shows a root folder, so there is no parent to
                ' go to.
                If TrNodeLstViewDir.Level > 0 Then
                    ' The folder being left is remembered in StrBackSelDir before the parent is
                    ' selected.
                    StrBackSelDir = TrNodeLstViewDir.Name
                    ' Setting SelectedNode raises TreeView1_AfterSelect, which refreshes the
                    ' details and, outside tree mode, calls SubLoadInView.
                    TreeView1.SelectedNode = TrNodeLstViewDir.Parent
                    TreeView1.SelectedNode.EnsureVisible()
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as no folder being shown in the list view, falls back to the first
            ' root node.
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End Try
    End Sub
#End Region

#Region "TreeView1_AfterLabelEdit"
    ''' <summary>
    ''' Checks the new label typed into a node and, once the user confirms, updates the node's Text,
    ''' its Name key and, for files, its icon before calling SubPrepSave.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        Try
            ' In Visual Basic Nothing equals "", so this also catches edits that were cancelled or
            ' left unchanged, where Label is Nothing.
            If e.Label = "" Then
                e.CancelEdit = True
            ElseIf e.Node.Name = "\" Then
                e.CancelEdit = True
            ElseIf e.Label.Contains("\") Or e.Label.Contains("/") Or e.Label.Contains(":") Or e.Label.Contains("*") Or e.Label.Contains("?") Or e.Label.Contains("""") Or e.Label.Contains("<") Or e.Label.Contains(">") Or e.Label.Contains("|") Then
                MsgBox("Name can not contain any of the following characters:" & vbCrLf & "\ / : * ? "" < > |")
                e.CancelEdit = True
                ' BeginEdit reopens the editor so the user can correct the name instead of losing
                ' the edit.
                e.Node.BeginEdit()
            ElseIf MsgBox("Do you want to rename the item?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If e.Node.ImageKey.Contains("0folder") Then
                    ' The IsNot test lets a rename find the node itself, as with a change of
                    ' letter case alone, since TreeNodeCollection keys match without regard to
                    ' case.
                    If e.Node.Parent.Nodes.ContainsKey(e.Label) AndAlso e.Node.Parent.Nodes(e.Label) IsNot e.Node Then
                        MsgBox("Destination Folder already contains a Folder with same name")
                        e.CancelEdit = True
                    Else
                        ' Only a list entry matching this folder's exact path is updated; its
                        ' FullPath still holds the old name here, because Text has not been
                        ' changed yet.
                        If CmbBxDirList.Items.Contains(e.Node.FullPath) Then
                            CmbBxDirList.Items(CmbBxDirList.Items.IndexOf(e.Node.FullPath)) = e.Node.Parent.FullPath & "\" & e.Label
                        End If
                        e.Node.Text = e.Label
                        ' A folder's key is its bare name, which keeps it in line with the key
                        ' checks used by SubPaste.
                        e.Node.Name = e.Label
                        SubPrepSave()
                    End If
                Else
                    If e.Node.Parent.Nodes.ContainsKey("file " & e.Label) AndAlso e.Node.Parent.Nodes("file " & e.Label) IsNot e.Node Then
                        MsgBox("Destination Folder already contains a File with same name")
                        e.CancelEdit = True
                    Else
                        e.Node.Text = e.Label
                        e.Node.Name = "file " & e.Label
                        ' The icon is recomputed from the new name, so changing a file's extension
                        ' can change its icon key and with it whether the node can be previewed.
                        e.Node.ImageKey = GetIcon(e.Node.Text, e.Node.Tag.ToString.Split("~")(4))
                        e.Node.SelectedImageKey = e.Node.ImageKey
                        SubPrepSave()
                    End If
                End If
            Else
                e.CancelEdit = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Rename Node")
        End Try
    End Sub
#End Region

#Region "TreeView1_AfterSelect"
    ''' <summary>
    ''' Resets the detail panel for the newly selected node, then fills in either the folder's
    ''' creation date or the file's size and dates, and may start a background preview.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            ' IsSelected guards against events raised for a node that is no longer the selection.
            If e.Node.IsSelected Then
                Dim StrNewFileSize As String
                TrNodeSel = e.Node
                PicBxPreview.Image = Nothing
                RchTxtBxPreview.Text = Nothing
                RchTxtBxPreview.Visible = False
                LblFileName.Text = "Name: " & TrNodeSel.Text
                LblFileSize.Text = "Size: "
                LblLastModifi.Text = "Last Modified: "
                LblDateCreated.Text = "Date Created: "
                LblFileSize.Visible = False
                LblLastModifi.Visible = False
                LblDateCreated.Visible = False
                ' The date label is placed below the size label by default and is moved up under
                ' the name only for folders, where no size is shown.
                LblDateCreated.Location = New Point(LblDateCreated.Location.X, LblFileSize.Location.Y + LblFileSize.Height + 5)
                LblDimensions.Visible = False

                If CombBoxView.SelectedItem.ToString.ToLower <> "treeview" Then SubLoadInView()

                If TrNodeSel.ImageKey.Contains("0folder") Then
                    Try
                        ' A folder's Tag holds only its creation date in field 0, converted from
                        ' UTC to local time for display; a bad value leaves the date label hidden.
                        LblDateCreated.Text = "Date Created: " & CDate(TrNodeSel.Tag.ToString.Split("~")(0)).ToLocalTime
                        LblDateCreated.Location = New Point(LblDateCreated.Location.X, LblFileName.Location.Y + LblFileName.Height + 5)
                        LblDateCreated.Visible = True
                    Catch ex As Exception
                    End Try
                Else
                    ' Size in bytes is field 1 minus field 0 plus 1; the Double is stored in a
                    ' String and compared numerically below.
                    StrNewFileSize = CDbl(TreeView1.SelectedNode.Tag.ToString.Split("~")(1)) - CDbl(TreeView1.SelectedNode.Tag.ToString.Split("~")(0)) + 1
                    Dim StrfileSize As String = StrNewFileSize

                    If StrNewFileSize < 1024 Then
                        StrNewFileSize &= " bytes"
                    ElseIf StrNewFileSize >= 1024 And StrNewFileSize < 1024000 Then
                        ' Integer division truncates, e.g. 2048 bytes shows as "2 KB (2048
                        ' bytes)".
                        StrNewFileSize = CLng(StrNewFileSize) \ 1024 & " KB" & " (" & StrNewFileSize & " bytes)"
                    ElseIf StrNewFileSize >= 1024000 And StrNewFileSize < 1024000000 Then
                        ' The MB value is truncated, not rounded, to two decimals below 100, e.g.
                        ' 5000000 bytes shows as "4.76 MB (5000000 bytes)"; from 100 MB upward
                        ' only the integer part is kept.
                        Dim StrFileSize2 As String = StrNewFileSize / 1024 / 1024
                        If StrFileSize2.Contains(".") AndAlso StrFileSize2.Length > StrFileSize2.IndexOf(".") + 3 Then
                            If CDbl(StrFileSize2) < 100 Then
                                StrNewFileSize = StrFileSize2.Remove(StrFileSize2.IndexOf(".") + 3) & " MB" & " (" & StrNewFileSize & " bytes)"
                            Else
                                StrNewFileSize = StrFileSize2.Remove(StrFileSize2.IndexOf(".")) & " MB" & " (" & StrNewFileSize & " bytes)"
                            End If
                        Else
                            StrNewFileSize = StrFileSize2 & " MB" & " (" & StrNewFileSize & " bytes)"
                        End If
                    ElseIf StrNewFileSize >= 1024000000 Then
                        ' The GB value is truncated to two decimals in the same way, with no
                        ' integer-only case.
                        Dim StrFileSize2 As String = StrNewFileSize / 1024 / 1024 / 1024
                        If StrFileSize2.Contains(".") AndAlso StrFileSize2.Length > StrFileSize2.IndexOf(".") + 3 Then
                            StrNewFileSize = StrFileSize2.Remove(StrFileSize2.IndexOf(".") + 3) & " GB" & " (" & StrNewFileSize & " bytes)"
                        Else
                            StrNewFileSize = StrFileSize2 & " GB" & " (" & StrNewFileSize & " bytes)"
                        End If
                    End If

                    LblFileSize.Text = "Size: " & StrNewFileSize
                    LblLastModifi.Text = "Last Modified: " & CDate(TreeView1.SelectedNode.Tag.ToString.Split("~")(3)).ToLocalTime
                    LblDateCreated.Text = "Date Created: " & CDate(TreeView1.SelectedNode.Tag.ToString.Split("~")(2)).ToLocalTime
                    LblFileSize.Visible = True
                    LblLastModifi.Visible = True
                    LblDateCreated.Visible = True

                    ' A preview starts only for image, text or rtf icons whose size in whole
                    ' megabytes (e.g. 3500000 bytes gives 3) is below NumbPreviewSize, and only
                    ' when the previous preview thread is not in the Running state.
                    If ChkBxPreview.Checked AndAlso (TreeView1.SelectedNode.ImageKey.Contains("image") Or TreeView1.SelectedNode.ImageKey.Contains("text") Or TreeView1.SelectedNode.ImageKey.Contains("rtf")) AndAlso CLng(StrfileSize) \ 1024 \ 1024 < NumbPreviewSize.Value AndAlso ThrGetPreview.ThreadState <> Threading.ThreadState.Running Then
                        ' The password, Tag and image key are copied into fields before the thread
                        ' starts, since GetPreview takes its input from them rather than from
                        ' parameters.
                        StrPasswrd = Form1.StrPasswrd
                        StrPreviewTag = TreeView1.SelectedNode.Tag
                        StrPreviewType = TreeView1.SelectedNode.ImageKey
                        ThrGetPreview = New Threading.Thread(AddressOf GetPreview)
                        ThrGetPreview.SetApartmentState(Threading.ApartmentState.STA)
                        ThrGetPreview.Start()
                    End If
                End If
            End If
        Catch ex As Exception
            ' On any error the preview is cleared and the first root node is selected, which
            ' raises this handler again for that node.
            PicBxPreview.Image = Nothing
            RchTxtBxPreview.Text = Nothing
            RchTxtBxPreview.Visible = False
            Try
                TreeView1.SelectedNode = TreeView1.Nodes(0)
            Catch ex2 As Exception
            End Try
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Error: Treeview AfterSelect")
        End Try
    End Sub
#End Region

End Class
