' Handles user actions on the search-results list LstViewSearch by working on the TreeNodes behind
' the listed items; column sorting, dragging and selection handlers also serve ListView1. Each
' search item's Name is the key into ArrTrNodSrchColl, which returns the TreeNode that item stands
' for. Renames, opens and drops act on that tree node, then copy the new text or icon onto the
' list item. Confirmed renames are appended to StrChangesLog before SubPrepSave runs, and drops
' end by clicking BtnSave. DragOver and DragDrop share LastDropItm, and the item DragOver selects
' under the pointer is what DragDrop reads as its target folder.
Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Renames one or many search results by editing the tree nodes and list items directly; the
    ''' ListView's own label update is always cancelled, so the typed text appears only where this
    ''' code writes it. With several items selected, the label becomes a base name for all of them
    ''' and clashes get numbered suffixes; with one item, a clash is refused with a message.
    ''' </summary>
    Private Sub LstViewSearch_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles LstViewSearch.AfterLabelEdit
        Try
            ' Cancelled up front so the control never commits the raw label; each accepting path
            ' below sets Text itself.
            e.CancelEdit = True 'Cancel Edit event

            ' Pressing Escape gives a Nothing label, which VB string comparison treats as equal to
            ' "", so a cancelled edit and an emptied name both leave without change.
            If e.Label = "" Then 'If Edit is empty or null
                Exit Sub
            End If

            'Checking for special characters in Name for Renaming
            If e.Label.Contains("\") Or e.Label.Contains("/") Or e.Label.Contains(":") Or e.Label.Contains("*") Or e.Label.Contains("?") _
                Or e.Label.Contains("""") Or e.Label.Contains("<") Or e.Label.Contains(">") Or e.Label.Contains("|") Then
                MsgBox("Name can not contain any of the following characters:" + vbNewLine + "\ / : * ? "" < > |")
                e.CancelEdit = True 'Cancel Edit event
                ' Reopening the editor on the same item lets the user correct the name at once
                ' instead of starting the edit over.
                LstViewSearch.Items.Item(e.Item).BeginEdit() 'Start Edit again
            Else 'If Edit Name is correct
                ' Answering No leaves the item as it was, since the edit was already cancelled
                ' above.
                If MsgBox("Do you want to Rename the File(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Dim TmpCntr As Integer
                    Dim TmpCntr2 As Integer
                    Dim StrNewName As String

                    ' Folder nodes are keyed in their parent by their plain name and file nodes by
                    ' "file " plus the name; the duplicate checks below rely on that split.
                    If LstViewSearch.SelectedItems.Count > 1 Then 'If Multiple Items are selected
                        TmpCntr = 1
                        TmpCntr2 = 1
                        Dim ArrRenamedItms As New ArrayList
                        Dim TmpTrNodNext As TreeNode
                        For Each TmpLstItm As ListViewItem In LstViewSearch.SelectedItems
                            'Cheaking Node Count to get NextNode
                            If DirectCast(ArrTrNodSrchColl.Item(TmpLstItm.Name), TreeNode).GetNodeCount(True) > 0 Then
                                TmpTrNodNext = DirectCast(ArrTrNodSrchColl.Item(TmpLstItm.Name), TreeNode).Nodes(0)

                                For TmpNodCnt As Integer = 1 To DirectCast(ArrTrNodSrchColl.Item(TmpLstItm.Name), TreeNode).GetNodeCount(True)
                                    If TmpTrNodNext Is Nothing Then Exit For 'The walk left the last folder of the tree
                                    'Check for True Next Nodes
                                    If Object.Equals(TmpTrNodNext, TmpTrNodNext.Parent.LastNode) Then
                                        TmpTrNodNext = TmpTrNodNext.Parent.NextNode
                                    Else
                                        TmpTrNodNext = TmpTrNodNext.NextNode
                                    End If
                                Next
                            End If
                        Next

                        ' Both counters are reset here, so each item searches its own suffix
                        ' starting from " (2)".
                        For Each li As ListViewItem In LstViewSearch.SelectedItems
                            TmpCntr = 2
                            TmpCntr2 = 2
                            ' Folders drop everything from the label's last dot, so the label
                            ' "Reports.txt" gives the folder name "Reports", while a dotless label
                            ' is used whole.
                            If DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).ImageKey.Contains("0folder") Then 'If folder is being RenamED
                                If e.Label.Contains(".") Then
                                    StrNewName = e.Label.Remove(e.Label.LastIndexOf("."))
                                Else
                                    StrNewName = e.Label
                                End If

                                'Evaluating Folder Name
                                Do Until Not DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.ContainsKey(StrNewName) _
                                    OrElse (LstViewSearch.SelectedItems.ContainsKey(ArrTrNodSrchColl.IndexOf(DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.Item(StrNewName))) _
                                    AndAlso Not ArrRenamedItms.Contains(ArrTrNodSrchColl.IndexOf(DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.Item(StrNewName)).ToString))

                                    ' The loop condition ends the search once no sibling has the
                                    ' name, or once the sibling holding it is a selected item
                                    ' whose index in ArrTrNodSrchColl, as text, is not yet in
                                    ' ArrRenamedItms, because that item will move off the name in
                                    ' a later pass; otherwise the next numbered name is built
                                    ' here.
                                    If e.Label.Contains(".") Then
                                        StrNewName = e.Label.Remove(e.Label.LastIndexOf(".")) + " (" + CStr(TmpCntr) + ")"
                                    Else
                                        StrNewName = e.Label + " (" + CStr(TmpCntr) + ")"
                                    End If
                                    TmpCntr += 1
                                Loop

                                ' Recording the item's Name marks it as moved, so a later item
                                ' landing on this new name cannot treat it as a sibling that will
                                ' still make way.
                                ArrRenamedItms.Add(li.Name)

                                ' Logged before the node changes, so the entry carries the old
                                ' text alongside the parent's FullPath.
                                StrChangesLog = StrChangesLog + "> Rename folder """ + li.Text + """ to """ + StrNewName + """ in folder """ + DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.FullPath + """" + vbNewLine + vbNewLine
                                ' Name is updated together with Text because the sibling lookups
                                ' by key, in this pass and later ones, find nodes by Name.
                                DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Text = StrNewName
                                DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Name = StrNewName
                                li.Text = StrNewName
                            Else 'If file is being Renamed
                                ' Files keep their own extension: the label's part before its last
                                ' dot, plus the file's current extension from its last dot.
                                ' Example: label "photo.jpg" on "a.png" gives "photo.png"; label
                                ' "photo" on "notes" gives "photo".
                                If e.Label.Contains(".") Then 'Evaluating file Name
                                    If li.Text.Contains(".") Then
                                        StrNewName = e.Label.Remove(e.Label.LastIndexOf(".")) + li.Text.Remove(0, li.Text.LastIndexOf("."))
                                    Else
                                        StrNewName = e.Label.Remove(e.Label.LastIndexOf("."))
                                    End If
                                Else
                                    StrNewName = e.Label + If(li.Text.Contains("."), li.Text.Remove(0, li.Text.LastIndexOf(".")), "")
                                End If

                                'Evaluating Duplicate File Name
                                Do Until Not DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.ContainsKey("file " + StrNewName) _
                                    OrElse (LstViewSearch.SelectedItems.ContainsKey(ArrTrNodSrchColl.IndexOf(DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.Item("file " + StrNewName))) _
                                    AndAlso Not ArrRenamedItms.Contains(ArrTrNodSrchColl.IndexOf(DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.Nodes.Item("file " + StrNewName)).ToString))

                                    ' Example: renaming "a.txt", "b.txt" and "c.txt" to "new"
                                    ' gives "new.txt", then "new (2).txt" because the first is
                                    ' already recorded as renamed, then "new (3).txt" after both
                                    ' "new.txt" and "new (2).txt" clash.
                                    If e.Label.Contains(".") Then
                                        If li.Text.Contains(".") Then
                                            StrNewName = e.Label.Remove(e.Label.LastIndexOf(".")) + " (" + CStr(TmpCntr2) + ")" + li.Text.Remove(0, li.Text.LastIndexOf("."))
                                        Else
                                            StrNewName = e.Label.Remove(e.Label.LastIndexOf(".")) + " (" + CStr(TmpCntr2) + ")"
                                        End If
                                    Else
                                        StrNewName = e.Label + " (" + CStr(TmpCntr2) + ")" + If(li.Text.Contains("."), li.Text.Remove(0, li.Text.LastIndexOf(".")), "")
                                    End If
                                    TmpCntr2 += 1
                                Loop

                                ArrRenamedItms.Add(li.Name)

                                StrChangesLog = StrChangesLog + "> Rename file """ + li.Text + """ to """ + StrNewName + """ in folder """ + DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Parent.FullPath + """" + vbNewLine + vbNewLine
                                DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Text = StrNewName
                                ' The "file " prefix keeps file keys apart from folder keys, so a
                                ' file and a folder can share a display name in the same parent.
                                DirectCast(ArrTrNodSrchColl.Item(li.Name), TreeNode).Name = "file " + StrNewName
                                li.Text = StrNewName
                            End If
                        Next

                        ' Runs once, after every selected node has its new Name and Text.
                        SubGetDirListCmbBx()
                    ElseIf LstViewSearch.SelectedItems.Count = 1 Then 'If Single Item is Renameed
                        ' A single rename uses the label exactly as typed, with no extension
                        ' handling or numbering.
                        If DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).ImageKey.Contains("0folder") Then 'If folder is being RenamED
                            'Checking for duplicate
                            If DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.Nodes.ContainsKey(e.Label) AndAlso DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.Nodes(e.Label) IsNot ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name) Then
                                ' Refused only when the name belongs to a different sibling;
                                ' renaming a folder to its own current name passes the check.
                                MsgBox("Destination Folder already contains a Folder with same name")
                                e.CancelEdit = True 'Cancel Edit event
                            Else
                                ' Must run before the list item's Text changes: the old path is
                                ' rebuilt from Parent.FullPath and the current item text to find
                                ' the combo entry, which is then replaced with the new path.
                                If CmbBxDirList.Items.Contains(DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.FullPath + "\" + LstViewSearch.Items(e.Item).Text) Then
                                    CmbBxDirList.Items.Item(CmbBxDirList.Items.IndexOf(DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.FullPath + "\" + LstViewSearch.Items(e.Item).Text)) = DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.FullPath + "\" + e.Label
                                End If
                                StrChangesLog = StrChangesLog + "> Rename folder """ + LstViewSearch.Items(e.Item).Text + """ to """ + e.Label + """ in folder """ + DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.FullPath + """" + vbNewLine + vbNewLine
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Text = e.Label
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Name = e.Label
                                LstViewSearch.Items(e.Item).Text = e.Label
                            End If
                        Else 'If file is being Renameed
                            'Checking for duplicate
                            If DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.Nodes.ContainsKey("file " + e.Label) AndAlso DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.Nodes("file " + e.Label) IsNot ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name) Then
                                MsgBox("Destination Folder already contains a File with same name")
                                e.CancelEdit = True 'Cancel Edit event
                            Else
                                StrChangesLog = StrChangesLog + "> Rename file """ + LstViewSearch.Items(e.Item).Text + """ to """ + e.Label + """ in folder """ + DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Parent.FullPath + """" + vbNewLine + vbNewLine
                                ' The icon is recomputed because a new extension can change the
                                ' file type. The fifth "~"-separated field of the node's Tag is
                                ' passed along with the name. The resulting key is copied to the
                                ' selected image and to the list item.
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).ImageKey = CStr(GetIcon(e.Label, DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Tag.ToString.Split("~"c)(4)))
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).SelectedImageKey = DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).ImageKey
                                LstViewSearch.Items(e.Item).ImageKey = DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).ImageKey
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Text = e.Label
                                DirectCast(ArrTrNodSrchColl.Item(LstViewSearch.Items.Item(e.Item).Name), TreeNode).Name = "file " + e.Label
                                LstViewSearch.Items(e.Item).Text = e.Label
                            End If
                        End If
                    End If

                    ' Runs whenever the rename was confirmed, including when a single-item
                    ' duplicate was refused.
                    SubPrepSave() 'Call Changes Log

                End If
            End If
        Catch ex As Exception
            ' Any failure ends with a message; tree and list changes made before it stay in place.
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Rename Item")
        End Try
    End Sub

    ''' <summary>
    ''' The clicked column is stored in IntSortColumn before SubSortListViewColmn runs on whichever
    ''' list raised the click.
    ''' </summary>
    Private Sub LstViewSearch_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstViewSearch.ColumnClick, ListView1.ColumnClick
        Try
            IntSortColumn = e.Column
            SubSortListViewColmn(sender)
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search Column Click")
        End Try
    End Sub

    ''' <summary>
    ''' Adds dropped disk files and folders into the folder under the pointer, then saves.
    ''' </summary>
    Private Sub LstViewSearch_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstViewSearch.DragDrop
        Try
            ' Cleared so the next drag's DragOver starts a fresh target selection.
            LastDropItm = Nothing
            If MsgBox("Droped files/folders will be added and changes will be saved, Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim point As Point
                Dim SelectedNode As TreeNode
                point = LstViewSearch.PointToClient(New Point(e.X, e.Y))
                SelectedNode = Nothing

                If LstViewSearch.GetItemAt(point.X, point.Y) IsNot Nothing Then
                    If LstViewSearch.GetItemAt(point.X, point.Y).ImageKey.Contains("0folder") Then
                        ' The node comes from the first selected item rather than the item under
                        ' the pointer; DragOver has just made that item the only selection, so the
                        ' two match.
                        SelectedNode = ArrTrNodSrchColl(LstViewSearch.SelectedItems(0).Name) 'Target Folder in which Drop is being secuted
                    Else
                        MsgBox("Please drop files on a folder to add files/folders in that folder, or select 'TreeView' from 'View' Box, and then drop files in folder you want")
                    End If
                Else
                    MsgBox("Please drop files on a folder to add files/folders in that folder, or select 'TreeView' from 'View' Box, and then drop files in folder you want")
                End If

                If SelectedNode IsNot Nothing Then
                    Dim ArrStrDropColln() As String 'String Array to get Collection of Dropped files and folders
                    ' Each folder goes through SubAddFolder one at a time, and each other path
                    ' goes to SubAddFiles in a fresh one-element array.
                    For Each item As String In e.Data.GetData(DataFormats.FileDrop)
                        If FileIO.FileSystem.DirectoryExists(item) Then
                            SubAddFolder(SelectedNode, item)
                        Else
                            ReDim ArrStrDropColln(0)
                            ArrStrDropColln(0) = item
                            SubAddFiles(ArrStrDropColln, SelectedNode)
                        End If
                    Next

                    ' Reached only when a folder target was found, so drops onto files or empty
                    ' space save nothing.
                    BtnSave.PerformClick() 'Call click event button
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search Drag Drop")
        End Try
    End Sub

    Private Sub LstViewSearch_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstViewSearch.DragEnter, ListView1.DragEnter
        Try
            ' Only file-list data is accepted; other data, including the ArrayList that ItemDrag
            ' starts, gets no effect set here.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.All
                CType(sender, ListView).Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search Drag Enter")
        End Try
    End Sub


    Private Sub LstViewSearch_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstViewSearch.DragOver, ListView1.DragOver
        Dim clientPoint As Point
        Dim LstItmAtPoint As ListViewItem
        Dim LstViewOver As ListView = sender 'The search list or ListView1
        Try
            'Point Location of Veiw
            clientPoint = LstViewOver.PointToClient(New Point(e.X, e.Y))
            'Retriving item at point location
            LstItmAtPoint = LstViewOver.GetItemAt(clientPoint.X, clientPoint.Y)
            'Checking if Item exists at with Y point location
            If LstItmAtPoint IsNot Nothing Then
                ' LastDropItm lets the selection reset only when the pointer reaches a different
                ' item, not on every DragOver event while it rests on one.
                If LastDropItm Is Nothing Then 'Checking if Items point is changing
                    LstViewOver.SelectedIndices.Clear() 'The drop target is the only selection
                    LstItmAtPoint.Selected = True
                    LastDropItm = LstItmAtPoint
                Else
                    If Not LastDropItm.Equals(LstViewOver.GetItemAt(clientPoint.X, clientPoint.Y)) Then
                        LstViewOver.SelectedIndices.Clear()
                        LstItmAtPoint.Selected = True
                        LastDropItm = LstItmAtPoint
                    End If
                End If
            Else 'Deselecting last drop target if point is nothing
                ' Over empty space the target is dropped, and LastDropItm is cleared so the next
                ' item hovered is selected again.
                If LstViewOver.SelectedItems.Count > 0 Then
                    LstViewOver.SelectedIndices.Clear()
                    LastDropItm = Nothing
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search Drag Over")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected item is opened. A folder is shown by selecting its node in TreeView1
    ''' and restoring the view saved in StrLastCombView; a file is handed to SubThrExtrTmp.
    ''' </summary>
    Private Sub LstViewSearch_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstViewSearch.ItemActivate
        Try
            If LstViewSearch.SelectedItems.Count > 0 Then 'If lstItem is selected
                If LstViewSearch.SelectedItems(0).ImageKey.Contains("0folder") Then 'If lstItem is a Folder
                    TreeView1.SelectedNode = ArrTrNodSrchColl(LstViewSearch.SelectedItems(0).Name) 'Select Folder in TreeView
                    CombBoxView.SelectedItem = StrLastCombView 'Move to Last Folder View
                Else 'If lstItem is File
                    SubThrExtrTmp(ArrTrNodSrchColl(LstViewSearch.SelectedItems(0).Name)) 'Extract Single File
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Open item in Search View")
        End Try
    End Sub

    Private Sub LstViewSearch_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LstViewSearch.ItemDrag, ListView1.ItemDrag
        Try
            ' A 15-pixel-wide strip, as tall as ListView1, is shown and its expand timer started
            ' as soon as a drag begins.
            TrVDrop.Size = New Size(15, ListView1.Size.Height)
            TrVDrop.Visible = True
            TmrTrVDropExpand.Start()

            Dim ArrDragItms As New ArrayList
            ' The selected ListViewItems are the drag payload; DoDragDrop holds this handler until
            ' the drag ends.
            ArrDragItms.AddRange(CType(sender, ListView).SelectedItems)

            Me.DoDragDrop(ArrDragItms, DragDropEffects.Copy)
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search Item Drag")
        End Try
    End Sub


    Private Sub LstViewSearch_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LstViewSearch.ItemSelectionChanged, ListView1.ItemSelectionChanged
        Try
            ' Each change restarts the timer and zeroes IntWaitCount, so a burst of changes, such
            ' as Ctrl+A selecting every item, is handled once, for the list stored in
            ' LstViewToChk.
            LstViewToChk = sender
            TmrListViewItmSel.Stop()
            IntWaitCount = 0
            TmrListViewItmSel.Start()
        Catch ex As Exception
            ' Clears the preview so it does not keep showing an item after a failure.
            PicBxPreview.Image = Nothing
            RchTxtBxPreview.Text = Nothing
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Listview Search item selection changed")
        End Try
    End Sub

    Private Sub LstViewSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstViewSearch.KeyDown
        Try
            If e.KeyCode = Keys.F5 Then
                SubRefresh()
            End If

            ' Shortcuts fire only with Ctrl alone; combinations with Shift or Alt are ignored.
            If e.Control AndAlso Not (e.Alt OrElse e.Shift) Then
                If e.KeyCode = Keys.A Then
                    Try
                        ' BeginUpdate avoids a repaint per item while all are selected. EndUpdate
                        ' is repeated in the Catch so the list is not left frozen if selection
                        ' throws.
                        LstViewSearch.BeginUpdate()
                        For Each itm As ListViewItem In LstViewSearch.Items
                            itm.Selected = True
                        Next

                        LstViewSearch.EndUpdate()
                    Catch ex As Exception
                        LstViewSearch.EndUpdate()
                    End Try
                ElseIf e.KeyCode = Keys.C Then
                    ' Ctrl+C passes False and Ctrl+X passes True to SubAddPaste.
                    SubAddPaste(False)
                ElseIf e.KeyCode = Keys.X Then
                    SubAddPaste(True)
                End If
            End If

            ' F2 and Delete need at least one selected item. F2 edits the focused item when it is
            ' part of the selection, and otherwise the first selected one; either edit ends in
            ' AfterLabelEdit.
            If LstViewSearch.SelectedItems.Count > 0 Then
                If e.KeyCode = Keys.F2 Then
                    If LstViewSearch.FocusedItem.Selected = True Then
                        LstViewSearch.FocusedItem.BeginEdit()
                    Else
                        LstViewSearch.SelectedItems.Item(0).BeginEdit()
                    End If
                ElseIf e.KeyCode = Keys.Delete Then
                    SubDelete()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + vbNewLine + "Error: Key Down Search List")
        End Try
    End Sub

    Private Sub LstViewSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstViewSearch.SelectedIndexChanged
        Try
            ' Example: selecting 3 of 40 results shows "3 of 40 items selected".
            LblNumSelFilsLVSrch.Text = LstViewSearch.SelectedItems.Count & " of " & LstViewSearch.Items.Count & " items selected"
        Catch ex As Exception
            MsgBox(ex.Message + ex.StackTrace + vbNewLine + "Error: Search Listview Selection")
        End Try
    End Sub

End Class
