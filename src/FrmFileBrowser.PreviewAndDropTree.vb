' Drives the file browser's preview pane, its view switching and a drag-out folder tree, and adds
' a comparer for sorting tree nodes. When the selection timer sees a newly focused item, it fills
' the property labels from the item's Tag fields, split on "~". For image, text or rtf items under
' the size limit, it then sets StrPasswrd, StrPreviewTag and StrPreviewType and starts GetPreview
' on a new thread, and it asks any preview still running to stop through BlnStopPreview. The view
' combo decides which of TreeView1, ListView1 or LstViewSearch is shown, and opening or dropping
' maps the visible item back to its TreeNode before extraction. TrVDrop rests as a narrow strip,
' widens on DragEnter, and TmrTrVDropExpand selects, expands or refreshes the node under the
' cursor while a mouse button is held.
Imports System.Threading

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PicBxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents LblFileName As System.Windows.Forms.Label
    Friend WithEvents LblFileSize As System.Windows.Forms.Label
    Friend WithEvents LblLastModifi As System.Windows.Forms.Label
    Friend WithEvents CombBoxView As System.Windows.Forms.ComboBox
    Friend WithEvents ChkBxPreview As System.Windows.Forms.CheckBox
    Friend WithEvents RchTxtBxPreview As System.Windows.Forms.RichTextBox
    Friend WithEvents LblDimensions As System.Windows.Forms.Label
    Friend WithEvents BtnAddFile As System.Windows.Forms.Button
    Friend WithEvents NumbPreviewSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblDateCreated As System.Windows.Forms.Label
    Friend WithEvents LstViewSearch As System.Windows.Forms.ListView
    ''' <summary>
    ''' Selection timer: it polls LstViewToChk for a change of focused item and fills the preview
    ''' when one appears.
    ''' </summary>
    Friend WithEvents TmrListViewItmSel As System.Windows.Forms.Timer
    Friend WithEvents LblPicBxHelp As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Drop target tree: 15 pixels wide at rest, widened to ListView1's size while something is
    ''' dragged over it.
    ''' </summary>
    Friend WithEvents TrVDrop As System.Windows.Forms.TreeView
    Friend WithEvents TmrTrVDropExpand As System.Windows.Forms.Timer

#Region "Private Variables"

    ''' <summary>
    ''' Copied from Form1.StrPasswrd each time a preview thread is started.
    ''' </summary>
    Dim StrPasswrd As String

    ''' <summary>
    ''' Parent node whose child nodes are keyed by ListView1 item names, used to turn a selected
    ''' list item back into its TreeNode.
    ''' </summary>
    Dim TrNodeLstViewDir As TreeNode

    ''' <summary>
    ''' List whose focused item the selection timer watches; the tick handler reads it but never
    ''' sets it.
    ''' </summary>
    Dim LstViewToChk As ListView
    Dim LstViewFocItm As ListViewItem
    ''' <summary>
    ''' Item shown on the last refresh. Nothing marks a fresh start, and the tick handler then swaps
    ''' in a placeholder item that belongs to no list.
    ''' </summary>
    Dim LastFocusedItm As ListViewItem

#End Region

#Region "Timer and Worker Thread Event Handlers"

    ''' <summary>
    ''' Each tick compares the focused item with LastFocusedItm. On a change it stops the timer and
    ''' refreshes the labels and preview once. If focus stays the same, the count keeps rising until
    ''' the timer gives up.
    ''' </summary>
    Private Sub TmrListViewItmSel_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrListViewItmSel.Tick
        Dim StrFileSize As String
        Dim StrFileSizeTemp As String
        Dim StrFileSizeMB As String
        Dim StrFileSizeGB As String
        Try
            If IntWaitCount > 50 Then 'wait for a max of 50 ticks (500ms)
                IntWaitCount = 0
                TmrListViewItmSel.Stop()
            ElseIf LastFocusedItm Is Nothing Then
                ' With no previous item, an item of no list becomes the baseline, so the next
                ' tick shows whichever item is focused, the first one too. On an empty list the
                ' timer just stops.
                If LstViewToChk.Items.Count > 0 Then LastFocusedItm = New ListViewItem Else TmrListViewItmSel.Stop()
            ElseIf Not LstViewToChk.FocusedItem Is LastFocusedItm Then 'runs when user has not selected same item for 500ms
                ' The timer is stopped before the work starts, so one change of focus gives
                ' exactly one refresh; something outside this handler has to start the timer
                ' again.
                TmrListViewItmSel.Stop()
                IntWaitCount = 0

                ' If nothing is focused this is Nothing, and the label update below throws; the
                ' Catch then stops the timer and clears the preview.
                LstViewFocItm = LstViewToChk.FocusedItem

                'resets preview
                PicBxPreview.Image = Nothing
                RchTxtBxPreview.Text = Nothing
                RchTxtBxPreview.Visible = False

                'signals user at last previewed item to stop
                If ThrGetPreview.IsAlive Then BlnStopPreview = True Else BlnStopPreview = False

                'start of resetting file properties box and calculating file size
                LblFileName.Text = "Name: " & LstViewFocItm.Text
                LblFileSize.Text = "Size: "
                LblLastModifi.Text = "Last Modified: "
                LblDateCreated.Text = "Date Created: "
                LblFileSize.Visible = False
                LblLastModifi.Visible = False
                LblDateCreated.Visible = False
                ' Puts the creation date under the size label by default; the folder branch moves
                ' it up under the name, because folders show no size.
                LblDateCreated.Location = New Point(LblDateCreated.Location.X, LblFileSize.Location.Y + LblFileSize.Height + 5)
                LblDimensions.Visible = False

                If LstViewFocItm.ImageKey.Contains("0folder") Then 'show only creation date for folders
                    Try
                        ' For folders, field 0 of the Tag is read as the creation date, given in
                        ' UTC and shown in local time. A Tag that does not parse just leaves the
                        ' label hidden.
                        LblDateCreated.Text = "Date Created: " & CDate(LstViewFocItm.Tag.ToString.Split("~")(0)).ToLocalTime
                        LblDateCreated.Location = New Point(LblDateCreated.Location.X, LblFileName.Location.Y + LblFileName.Height + 5)
                        LblDateCreated.Visible = True
                    Catch ex As Exception
                    End Try
                Else 'show all file size and dates for files
                    ' The Tag fields for files are read as: 0 and 1 the first and last byte
                    ' offsets (inclusive), 2 the creation date, 3 the last-modified date. Example:
                    ' offsets 100 and 2147 give 2147 - 100 + 1 = 2048 bytes.
                    StrFileSizeTemp = CDbl(LstViewFocItm.Tag.ToString.Split("~")(1)) - CDbl(LstViewFocItm.Tag.ToString.Split("~")(0)) + 1
                    StrFileSize = StrFileSizeTemp
                    ' The size is kept as a string and converted back to a number for each
                    ' comparison. Note that the bands change at 1024000 and 1024000000, not at
                    ' powers of 1024.
                    If StrFileSizeTemp < 1024 Then
                        StrFileSize = StrFileSizeTemp & " bytes"
                    ElseIf StrFileSizeTemp >= 1024 AndAlso StrFileSizeTemp < 1024000 Then
                        ' Integer division truncates: 2048 bytes gives "2 KB (2048 bytes)", and
                        ' 1500 gives "1 KB (1500 bytes)".
                        StrFileSize = StrFileSizeTemp \ 1024 & " KB (" & StrFileSizeTemp & " bytes)"
                    ElseIf StrFileSizeTemp >= 1024000 AndAlso StrFileSizeTemp < 1024000000 Then
                        StrFileSizeMB = StrFileSizeTemp / 1024 / 1024
                        ' Decimals are cut, not rounded. For example, 5000000 bytes is
                        ' 4.76837158203125 MB, which is cut after two decimals to "4.76 MB". If
                        ' the converted string has no "." or has two decimals or fewer, it is used
                        ' as it stands.
                        If StrFileSizeMB.Contains(".") AndAlso StrFileSizeMB.Length > StrFileSizeMB.IndexOf(".") + 3 Then
                            If StrFileSizeMB < 100 Then
                                StrFileSize = StrFileSizeMB.Remove(StrFileSizeMB.IndexOf(".") + 3) & " MB (" & StrFileSizeTemp & " bytes)"
                            Else
                                ' From 100 MB up, the decimals are dropped entirely. For example,
                                ' 157286400 bytes is exactly 150 with no ".", so it shows as "150
                                ' MB".
                                StrFileSize = StrFileSizeMB.Remove(StrFileSizeMB.IndexOf(".")) & " MB (" & StrFileSizeTemp & " bytes)"
                            End If
                        Else
                            StrFileSize = StrFileSizeMB & " MB (" & StrFileSizeTemp & " bytes)"
                        End If
                    ElseIf StrFileSizeTemp >= 1024000000 Then
                        StrFileSizeGB = StrFileSizeTemp / 1024 / 1024 / 1024
                        ' Same two-decimal cut as for MB. For example, 1610612736 bytes is exactly
                        ' 1.5 GB, whose string is short, so it shows as "1.5 GB".
                        If StrFileSizeGB.Contains(".") AndAlso StrFileSizeGB.Length > StrFileSizeGB.IndexOf(".") + 3 Then StrFileSize = StrFileSizeGB.Remove(StrFileSizeGB.IndexOf(".") + 3) & " GB (" & StrFileSizeTemp & " bytes)" Else StrFileSize = StrFileSizeGB & " GB (" & StrFileSizeTemp & " bytes)"
                    End If

                    LblFileSize.Text = "Size: " & StrFileSize
                    LblLastModifi.Text = "Last Modified: " & CDate(LstViewFocItm.Tag.ToString.Split("~")(3)).ToLocalTime
                    LblDateCreated.Text = "Date Created: " & CDate(LstViewFocItm.Tag.ToString.Split("~")(2)).ToLocalTime

                    LblFileSize.Visible = True
                    LblLastModifi.Visible = True
                    LblDateCreated.Visible = True

                    'starts getting preview
                    If ChkBxPreview.Checked AndAlso (LstViewFocItm.ImageKey.Contains("image") Or LstViewFocItm.ImageKey.Contains("text") Or LstViewFocItm.ImageKey.Contains("rtf")) AndAlso (CLng(StrFileSizeTemp) \ 1024 \ 1024) < NumbPreviewSize.Value AndAlso ThrGetPreview.ThreadState <> Threading.ThreadState.Running Then
                        ' These shared fields are filled before Start, so they hold this item's
                        ' values when the thread begins.
                        StrPasswrd = Form1.StrPasswrd
                        StrPreviewTag = LstViewFocItm.Tag
                        StrPreviewType = LstViewFocItm.ImageKey
                        ThrGetPreview = New Threading.Thread(AddressOf GetPreview)
                        ThrGetPreview.SetApartmentState(ApartmentState.STA)
                        ThrGetPreview.Start()
                    End If
                End If
                ' Recording the item last means a failure above leaves the old item as the
                ' baseline, and the Catch stops the timer.
                LastFocusedItm = LstViewToChk.FocusedItem
            End If
            IntWaitCount += 1
        Catch ex As Exception
            ' Any failure, such as a Tag with too few "~" fields, ends polling and blanks the
            ' preview, so stale content is not left showing.
            TmrListViewItmSel.Stop()
            IntWaitCount = 0
            PicBxPreview.Image = Nothing
            RchTxtBxPreview.Text = Nothing

        End Try
    End Sub

#End Region

#Region "Control Event Handlers"

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click

        Try
            If FrmSearch.ShowDialog = Windows.Forms.DialogResult.OK Then
                SubSearch(FrmSearch.TxtBxSearch.Text, FrmSearch.RdBtnSrchAll.Checked, FrmSearch.ChkBxSubDir.Checked)

                ' The previous view is remembered so it can be restored later. Setting
                ' SelectedItem raises SelectedIndexChanged, which shows LstViewSearch.
                If CombBoxView.SelectedItem <> "Search" Then
                    StrLastCombView = CombBoxView.SelectedItem.ToString
                    CombBoxView.SelectedItem = "Search"
                End If
                LstViewSearch.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Search Button")
        End Try

    End Sub

    Private Sub TmrProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrProgress.Tick

        ' Only raises the flag; nothing here clears it.
        BlnShowProgress = True

    End Sub

    Private Sub PicBxPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicBxPreview.Click
        Try
            ' Ctrl+click cycles the size mode: AutoSize, CenterImage, Normal, StretchImage, Zoom,
            ' then back to CenterImage. AutoSize is never reached again by this cycle.
            If My.Computer.Keyboard.CtrlKeyDown Then 'zooming with ctrl + click
                If PicBxPreview.SizeMode = PictureBoxSizeMode.AutoSize Then
                    PicBxPreview.SizeMode = PictureBoxSizeMode.CenterImage
                    Exit Sub
                ElseIf PicBxPreview.SizeMode = PictureBoxSizeMode.CenterImage Then
                    PicBxPreview.SizeMode = PictureBoxSizeMode.Normal
                    Exit Sub
                ElseIf PicBxPreview.SizeMode = PictureBoxSizeMode.Normal Then
                    PicBxPreview.SizeMode = PictureBoxSizeMode.StretchImage
                    Exit Sub
                ElseIf PicBxPreview.SizeMode = PictureBoxSizeMode.StretchImage Then
                    PicBxPreview.SizeMode = PictureBoxSizeMode.Zoom
                    Exit Sub
                ElseIf PicBxPreview.SizeMode = PictureBoxSizeMode.Zoom Then
                    PicBxPreview.SizeMode = PictureBoxSizeMode.CenterImage
                    Exit Sub
                End If
            Else 'moving picturebox by clicking
                ' A plain click moves the picture box between the form and GroupBox1. The help
                ' label is re-parented into the picture box, so it moves with it and stays on top
                ' at its corner.
                If PicBxPreview.Parent.Equals(Me) Then PicBxPreview.Parent = GroupBox1 Else PicBxPreview.Parent = Me
                PicBxPreview.BringToFront()
                LblPicBxHelp.Parent = PicBxPreview
                LblPicBxHelp.Location = New Point(3, 3)
                LblPicBxHelp.BringToFront()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LblPicBxHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblPicBxHelp.Click
        LblPicBxHelp.Visible = False
    End Sub

    Private Sub FrmFileBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AddImageList()
            TreeView1.ContextMenu = ConMenuFiles
            ListView1.ContextMenu = ConMenuFiles
            LstViewSearch.ContextMenu = ConMenuFiles
            ' Restores the last chosen view. The assignment raises SelectedIndexChanged, which
            ' applies it.
            CombBoxView.SelectedItem = StrLastCombView
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Load File Browser")
        End Try
    End Sub

    Private Sub CombBoxView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombBoxView.SelectedIndexChanged
        Try
            ' Only the chosen view's control and its count label are shown. The five list views are
            ' ListView1 in that View, loaded for the selected folder.
            TreeView1.Visible = (CombBoxView.SelectedItem = "TreeView")
            LblNumTotFilsTV.Visible = TreeView1.Visible
            LstViewSearch.Visible = (CombBoxView.SelectedItem = "Search")
            LblNumSelFilsLVSrch.Visible = LstViewSearch.Visible
            ListView1.Visible = Not (TreeView1.Visible Or LstViewSearch.Visible)
            LblNumSelFilsLV.Visible = ListView1.Visible
            If ListView1.Visible Then
                Select Case CombBoxView.SelectedItem.ToString
                    Case "Large Icon" : ListView1.View = View.LargeIcon
                    Case "Details" : ListView1.View = View.Details
                    Case "Small Icon" : ListView1.View = View.SmallIcon
                    Case "List" : ListView1.View = View.List
                    Case "Tile" : ListView1.View = View.Tile
                End Select
                ' ListView1 is reloaded for the new View only when a tree node is selected;
                ' otherwise it keeps its current items.
                If TrNodeSel IsNot Nothing Then SubLoadInView()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Change View")
        End Try
    End Sub

    Private Sub FrmFileBrowser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub FrmFileBrowser_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Unsaved changes are asked about as in SubRefresh: Yes saves and stays, No closes,
            ' Cancel stays.
            If BlnChanges Then
                Dim Ans As MsgBoxResult = MsgBox("Changes made in file, Do you want to save them?", MsgBoxStyle.YesNoCancel)
                If Ans = MsgBoxResult.Yes Then BtnSave.PerformClick()
                If Ans <> MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Errors from closing SrcFil are ignored, so the form still closes, for example when
            ' it was never opened.
            Try
                SrcFil.Close()
            Catch ex As Exception
            End Try
            ' BlnExitOnClose decides whether closing this form closes Form1 as well or shows it
            ' again.
            If BlnExitOnClose Then
                Form1.Close()
            Else
                Form1.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Close File Browser")
        End Try
    End Sub

#Region "Context Menu Event Handlers"

    Private Sub MenuItmAddFil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmAddFil.Click
        BtnAddFile.PerformClick()
    End Sub

    Private Sub MenuItmOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmOpen.Click

        Try
            ' Each view maps its selection to a TreeNode in its own way: search items through
            ' ArrTrNodSrchColl by item Name, list items through TrNodeLstViewDir.Nodes by Name,
            ' and the tree directly. Only the first selected item is opened.
            If CombBoxView.SelectedItem.ToString.ToLower = "search" Then
                If LstViewSearch.SelectedItems.Count > 0 Then SubThrExtrTmp(ArrTrNodSrchColl(LstViewSearch.SelectedItems(0).Name))
            ElseIf CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                If Not TreeView1.SelectedNode Is Nothing Then SubThrExtrTmp(TreeView1.SelectedNode)
            Else
                If ListView1.SelectedItems.Count > 0 Then SubThrExtrTmp(TrNodeLstViewDir.Nodes(ListView1.SelectedItems(0).Name))
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Open item context menu")
        End Try

    End Sub

#End Region

#Region "Treeview Event Handlers"

    Private Sub TreeView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDoubleClick

        Try
            If TreeView1.SelectedNode Is Nothing Then Exit Sub
            ' Folder nodes, whose image key contains "0folder", are not extracted on double-click.
            If TreeView1.SelectedNode.ImageKey.ToLower.Contains("0folder") Then Exit Sub
            SubThrExtrTmp(TreeView1.SelectedNode)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Open item Treeview")
        End Try

    End Sub

    Private Sub MenuItmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmCopy.Click

        ' The Boolean passed to SubAddPaste separates copy (False) from cut (True).
        SubAddPaste(False)

    End Sub

    Private Sub MenuItmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmPaste.Click

        SubPaste()

    End Sub

    Private Sub MenuItmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmCut.Click

        SubAddPaste(True)

    End Sub

#End Region

#Region "Treeview drop event handlers"

    Private Sub TrVDrop_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TrVDrop.DragDrop

        Dim LstItmDragged As ListViewItem
        Try
            ' At root level, indexes 0 and 1 are the instruction and refresh entries, so a drop on
            ' either does nothing and the strip stays open.
            If TrVDrop.SelectedNode Is Nothing = False AndAlso TrVDrop.SelectedNode.Index > 1 Then
                If Not TrVDrop.SelectedNode Is Nothing Then
                    ' Drive nodes hold names such as a drive root, and subfolder nodes hold full
                    ' paths from GetDirectories, so the node text alone serves as the target
                    ' folder.
                    StrExtrFilePath = TrVDrop.SelectedNode.Text
                    If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                        ' The dragged items are selected again in the view they came from, so
                        ' SubThrExtr works on that selection. A tree drag carries one TreeNode,
                        ' while the lists carry an ArrayList of ListViewItems.
                        TreeView1.SelectedNode = e.Data.GetData(TreeView1.Nodes(0).GetType)
                    ElseIf CombBoxView.SelectedItem = "Search" Then
                        LstViewSearch.SelectedItems.Clear()
                        For Each LstItmDragged In e.Data.GetData(New ArrayList().GetType)
                            LstItmDragged.Selected = True
                        Next LstItmDragged
                    Else
                        ListView1.SelectedItems.Clear()
                        For Each LstItmDragged In e.Data.GetData(New ArrayList().GetType)
                            LstItmDragged.Selected = True
                        Next LstItmDragged
                    End If
                    SubThrExtr()
                End If
                TmrTrVDropExpand.Stop()
                TrVDrop.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Treeview Drag Drop")
        End Try
    End Sub

    Private Sub TrVDrop_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TrVDrop.DragEnter

        Dim Drive As System.IO.DriveInfo
        Try
            e.Effect = DragDropEffects.Copy
            ' A single node means the drive list has not been built yet. After the first build
            ' there are at least two nodes, so later drags reuse the list until Refresh is used.
            If TrVDrop.Nodes.Count = 1 Then 'load node items if not loaded
                TrVDrop.Nodes.Clear()
                TrVDrop.Nodes.Add("Dragged files/folders will be extracted in the folder you drop below")
                TrVDrop.Nodes.Add("Refresh (Drag here to refresh list)")

                For Each Drive In System.IO.DriveInfo.GetDrives
                    If Drive.IsReady Then TrVDrop.Nodes.Add(Drive.Name)
                Next Drive

            End If
            TrVDrop.Size = ListView1.Size
            TrVDrop.Focus()
            ' Starts the hover timer, which handles selecting and expanding nodes while the drag
            ' lasts.
            TmrTrVDropExpand.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Treeview Drop Drag Enter")
        End Try
    End Sub

    Private Sub TrVDrop_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrVDrop.DragLeave

        Try
            ' Shrinks the tree back to a 15-pixel strip, so it stays a drop target without
            ' covering the list.
            TrVDrop.Size = New Size(15, ListView1.Size.Height)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Treeview Drop Drag Leave")
        End Try
    End Sub

    Private Sub TrVDrop_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TrVDrop.DragOver

        Try
            ' Auto-scrolls while dragging: within 10 pixels of the top it reveals the node above
            ' the top one, and within 10 pixels of the bottom the node after the one under the
            ' cursor. At either end that node is Nothing, and the error is swallowed.
            If TrVDrop.PointToClient(MousePosition).X > 0 AndAlso TrVDrop.PointToClient(MousePosition).Y > 0 AndAlso TrVDrop.PointToClient(MousePosition).X < TrVDrop.Size.Width AndAlso TrVDrop.PointToClient(MousePosition).Y < TrVDrop.Size.Height Then
                If TrVDrop.PointToClient(MousePosition).Y < 10 Then
                    TrVDrop.TopNode.PrevVisibleNode.EnsureVisible()
                ElseIf TrVDrop.PointToClient(MousePosition).Y > TrVDrop.Size.Height - 10 Then
                    TrVDrop.GetNodeAt(TrVDrop.PointToClient(MousePosition)).NextVisibleNode.EnsureVisible()
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub TrVDrop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrVDrop.MouseEnter

        Try
            ' During a drag a button is held, so the tree stays open. A plain mouse entry with no
            ' button down hides it.
            If Control.MouseButtons <> Windows.Forms.MouseButtons.None Then Exit Sub 'triggers when something else is dragged over treeview
            TmrTrVDropExpand.Stop()
            TrVDrop.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Treeview Drop Mouse Enter")
        End Try
    End Sub

    Private Sub TrVDrop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrVDrop.MouseLeave

        Try
            TrVDrop.Size = New Size(15, ListView1.Size.Height)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Treeview Drop Mouse Leave")
        End Try
    End Sub

    ''' <summary>
    ''' Works in two steps per node: one tick selects the node under the cursor, and a later tick,
    ''' with that node still selected, acts on it. The 10-pixel top and bottom margins are left to
    ''' the DragOver scrolling.
    ''' </summary>
    Private Sub TmrTrVDropExpand_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrTrVDropExpand.Tick

        Dim TrnTemp As TreeNode
        Dim Drive As System.IO.DriveInfo
        Dim StrTemp As String

        Try
            ' Dropping or releasing the button anywhere ends the hover mode and hides the tree.
            If Control.MouseButtons = Windows.Forms.MouseButtons.None Then
                TmrTrVDropExpand.Stop()
                TrVDrop.Visible = False
            End If
            If TrVDrop.PointToClient(MousePosition).X > 0 AndAlso TrVDrop.PointToClient(MousePosition).Y > 0 AndAlso TrVDrop.PointToClient(MousePosition).X < TrVDrop.Size.Width AndAlso TrVDrop.PointToClient(MousePosition).Y < TrVDrop.Size.Height Then 'auto expand treenode
                If TrVDrop.PointToClient(MousePosition).Y >= 10 AndAlso TrVDrop.PointToClient(MousePosition).Y <= TrVDrop.Size.Height - 10 Then
                    TrnTemp = TrVDrop.GetNodeAt(TrVDrop.PointToClient(MousePosition))
                    If TrnTemp.IsSelected Then
                        If TrnTemp.Text = "Refresh (Drag here to refresh list)" Then 'if node node clicked is refresh
                            ' Rebuilding clears the selection, so while the cursor stays on
                            ' Refresh the list is rebuilt on every second tick.
                            TrVDrop.Nodes.Clear()
                            TrVDrop.Nodes.Add("Dragged files/folders will be extracted in the folder you drop below")
                            TrVDrop.Nodes.Add("Refresh (Drag here to refresh list)")
                            For Each Drive In System.IO.DriveInfo.GetDrives
                                If Drive.IsReady Then TrVDrop.Nodes.Add(Drive.Name)
                            Next Drive
                        ElseIf TrnTemp.Nodes.Count = 0 Then 'if subfolders not loaded
                            ' Subfolders are loaded only on first hover, as full paths. A folder
                            ' with no subfolders keeps zero children, so it is read again on each
                            ' hover tick.
                            If Not TrnTemp.Equals(TrVDrop.Nodes(0)) AndAlso FileIO.FileSystem.DirectoryExists(TrnTemp.Text) Then
                                For Each StrTemp In IO.Directory.GetDirectories(TrnTemp.Text)
                                    TrnTemp.Nodes.Add(StrTemp)
                                Next StrTemp
                                TrnTemp.EnsureVisible()
                                TrnTemp.Expand()
                            End If
                        ElseIf TrnTemp.IsExpanded Then
                            'do nothing
                        Else
                            TrnTemp.EnsureVisible() 'if subfolders loaded
                            TrnTemp.Expand()
                        End If
                    Else
                        TrVDrop.SelectedNode = TrnTemp
                    End If
                End If
            End If

        Catch ex As NullReferenceException 'null reference is fired when no node is at mouse location
            TrVDrop.SelectedNode = Nothing 'deselect any selected node
        Catch ex As Exception
            ' Other errors, such as a folder that cannot be listed, are shown in the instruction
            ' node's text instead of in a message box.
            TrVDrop.Nodes(0).Text = ex.Message
        End Try
    End Sub


    Private Sub TrVDrop_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TrVDrop.AfterSelect

    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Orders tree nodes, grouping folders (image key containing "0folder") apart from files and
''' sorting each group by text.
''' </summary>
Friend Class TreeViewSorter

    Implements IComparer
    ''' <summary>
    ''' Same-kind pairs compare by Text. Mixed pairs compare by ImageKey, so a folder comes first
    ''' only when its key sorts first; for example, a key "0folder" sorts before "image" because
    ''' digits sort before letters.
    ''' </summary>
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        If CType(x, TreeNode).ImageKey.Contains("0folder") AndAlso CType(y, TreeNode).ImageKey.Contains("0folder") Then Return String.Compare(CType(x, TreeNode).Text, CType(y, TreeNode).Text)
        If Not CType(x, TreeNode).ImageKey.Contains("0folder") AndAlso Not CType(y, TreeNode).ImageKey.Contains("0folder") Then Return String.Compare(CType(x, TreeNode).Text, CType(y, TreeNode).Text)
        Return String.Compare(CType(x, TreeNode).ImageKey, CType(y, TreeNode).ImageKey)

    End Function 'Compare

End Class
