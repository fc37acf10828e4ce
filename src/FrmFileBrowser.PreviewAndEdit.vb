Imports System.IO

Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the preview for the byte range named in StrPreviewTag and is meant to run off the UI
    ''' thread, since every control change goes through Invoke. It reads the range from SrcFil,
    ''' reverses the password-based byte shift into a MemoryStream, and shows the result as an image
    ''' or as plain or rich text according to StrPreviewType. Setting BlnStopPreview makes it stop
    ''' reading and leave the loading image in place.
    ''' </summary>
    Sub GetPreview()
        Dim TmpByt As Byte 'This thread's own byte: the field is also used by SubDecrFol on the UI thread
        Try
            ' Holding the lock on SrcFil keeps the Position set below from being moved by other
            ' code that also locks SrcFil while this loop reads byte by byte; Exit Sub inside the
            ' block still releases the lock.
            SyncLock SrcFil
                'The controls are shown by the thread that owns them (Mono hangs otherwise)
                Invoke(New MethodInvoker(Sub()
                PicBxPreview.SizeMode = PictureBoxSizeMode.CenterImage
                PicBxPreview.Visible = True
                PicBxPreview.Image = BmpLoading
                                         End Sub))

                ' StrPreviewTag holds "start~end" as byte offsets into SrcFil, and both ends are
                ' inclusive.
                SrcFil.Position = StrPreviewTag.Split("~")(0)
                Dim IntPasCnt As Integer = 0
                ' The password index is the offset from the byte after MsgLstChr, wrapped to the
                ' password length. For example, with MsgLstChr = 99, a start of 110 and a
                ' four-character password, (110 - 99 - 1) Mod 4 = 2, so the first byte is paired
                ' with the third password character.
                IntPasCnt = (SrcFil.Position - MsgLstChr - 1) Mod StrPasswrd.Length

                Dim StrmPreview As New MemoryStream

                ' The bound is end minus start, and the loop runs from 0 to it inclusive, so it
                ' reads end - start + 1 bytes. A tag of "110~119" gives ten bytes.
                For j As Double = 0 To StrPreviewTag.Split("~")(1) - StrPreviewTag.Split("~")(0)
                    TmpByt = SrcFil.ReadByte
                    ' Decoding subtracts the password character code and DecMsgK, then adds 256
                    ' once or twice to bring the result back into 0..255. For example, byte 10
                    ' with "A" (65) and DecMsgK 20 gives -75, and -75 + 256 = 181 is written. The
                    ' second 256 covers differences between -257 and -512.
                    If (TmpByt - Asc(StrPasswrd(IntPasCnt)) - DecMsgK) < 0 Then 'this routine ensures that the written value is positive
                        If (TmpByt - Asc(StrPasswrd(IntPasCnt)) - DecMsgK + 256) < 0 Then
                            StrmPreview.WriteByte(TmpByt - Asc(StrPasswrd(IntPasCnt)) - DecMsgK + 256 + 256)
                        Else
                            StrmPreview.WriteByte(TmpByt - Asc(StrPasswrd(IntPasCnt)) - DecMsgK + 256)
                        End If
                    Else
                        StrmPreview.WriteByte(TmpByt - Asc(StrPasswrd(IntPasCnt)) - DecMsgK)
                    End If

                    ' Steps through the password cyclically, going back to the first character
                    ' after the last, so the key repeats across the range.
                    If IntPasCnt >= StrPasswrd.Length - 1 Then
                        IntPasCnt = 0
                    Else
                        IntPasCnt += 1
                    End If
                    ' The stop flag is checked after every byte. On a stop it is cleared here so
                    ' the next preview starts unflagged, and the stream is dropped without being
                    ' shown.
                    If BlnStopPreview = True Then
                        BlnStopPreview = False
                        Exit Sub
                    End If
                Next

                ' The decoded stream is turned into controls on the UI thread. The stream position
                ' must be set back to 0 first, because writing left it at the end.
                Invoke(New MethodInvoker(Sub()
                ' The checks run in the order image, text, rtf, and a type matching none of them
                ' leaves the loading image showing.
                If StrPreviewType.Contains("image") Then
                    Try
                        RchTxtBxPreview.Visible = False
                        PicBxPreview.Visible = True
                        StrmPreview.Position = 0
                        PicBxPreview.Image = Bitmap.FromStream(StrmPreview)
                        ' Zoom is used only when the image is wider or taller than the box, so
                        ' small images stay at their natural size in the centre.
                        If PicBxPreview.Image.Size.Width > PicBxPreview.Size.Width Or PicBxPreview.Image.Height > PicBxPreview.Size.Height Then
                            PicBxPreview.SizeMode = PictureBoxSizeMode.Zoom
                        Else
                            PicBxPreview.SizeMode = PictureBoxSizeMode.CenterImage
                        End If
                        LblDimensions.Text = "Dimensions: " & PicBxPreview.Image.Width & " x " & PicBxPreview.Image.Height
                        LblDimensions.Visible = True
                    Catch ex As Exception
                        ' Data that Bitmap.FromStream cannot decode shows the box's error image
                        ' rather than aborting the whole preview.
                        PicBxPreview.SizeMode = PictureBoxSizeMode.Zoom
                        PicBxPreview.Image = PicBxPreview.ErrorImage
                        PicBxPreview.Visible = True
                    End Try
                Else
                    If StrPreviewType.Contains("text") Then
                        PicBxPreview.Image = Nothing
                        PicBxPreview.Visible = False
                        StrmPreview.Position = 0
                        RchTxtBxPreview.LoadFile(StrmPreview, RichTextBoxStreamType.PlainText)
                        RchTxtBxPreview.Visible = True
                    Else
                        If StrPreviewType.Contains("rtf") Then
                            PicBxPreview.Image = Nothing
                            PicBxPreview.Visible = False
                            StrmPreview.Position = 0
                            RchTxtBxPreview.LoadFile(StrmPreview, RichTextBoxStreamType.RichText)
                            RchTxtBxPreview.Visible = True
                        End If
                    End If
                End If

                ' Outside tree view, a preview finished after the user has focused a different
                ' list item is cleared, because its tag no longer matches the focused item's tag.
                If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then

                Else
                    If StrPreviewTag = LstViewFocItm.Tag Then

                    Else
                        PicBxPreview.Image = Nothing
                        PicBxPreview.Visible = True
                        RchTxtBxPreview.Text = Nothing
                        RchTxtBxPreview.Visible = False
                    End If
                End If
                                         End Sub))
            End SyncLock
            ' Clears any stop request that arrived after the read loop had already finished.
            BlnStopPreview = False
        Catch ex As Exception
            ' Any failure, such as a bad tag, a short read or a missing password, resets both
            ' preview controls to the error state on the UI thread before the message is shown.
            Invoke(New MethodInvoker(Sub()
            PicBxPreview.SizeMode = PictureBoxSizeMode.Zoom
            PicBxPreview.Image = Nothing
            PicBxPreview.Image = PicBxPreview.ErrorImage
            PicBxPreview.Visible = True
            RchTxtBxPreview.Text = Nothing
            RchTxtBxPreview.Visible = False
                                     End Sub))
            BlnStopPreview = False
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Getting Preview")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a folder node under TrNodeLstViewDir after asking for a name. It first proposes the
    ''' first free default name, then repeats the prompt until the name is empty, is free of
    ''' forbidden characters, and clashes with no existing folder. It records the change in
    ''' StrChangesLog and calls SubPrepSave.
    ''' </summary>
    Private Sub SubNewFol()
        Try
            ' In search view there is no single current folder, so nothing is created.
            If CombBoxView.SelectedItem.ToString.ToLower = "search" Then

            Else
                Dim StrNewFolName As String = "New Folder"
                Dim StrNewFolName1 As String
                Dim IntNewFolNo As Integer = 1
                ' Proposes "New Folder", then "New Folder (2)", "New Folder (3)" and so on. The
                ' counter starts at 1 and is incremented before use, so there is never a "(1)".
                Do Until TrNodeLstViewDir.Nodes.ContainsKey(StrNewFolName) = False
                    IntNewFolNo += 1
                    StrNewFolName = "New Folder (" & IntNewFolNo & ")"
                Loop
                Do
                    StrNewFolName1 = InputBox("Enter New Folder Name", "New Folder Name", StrNewFolName)
                    StrNewFolName = StrNewFolName1

                    ' Cancelling the InputBox returns an empty string, which ends the whole
                    ' operation without creating anything.
                    If StrNewFolName1 = "" Then Exit Sub
                    ' These are the characters Windows forbids in file names. On a match the
                    ' prompt is shown again with the rejected text.
                    If StrNewFolName1.Contains("\") Or StrNewFolName1.Contains("/") Or StrNewFolName1.Contains(":") Or StrNewFolName1.Contains("*") Or StrNewFolName1.Contains("?") Or StrNewFolName1.Contains("""") Or StrNewFolName1.Contains("<") Or StrNewFolName1.Contains(">") Or StrNewFolName1.Contains("|") Then
                        MsgBox("Name can not contain any of the following characters:" & vbNewLine & "\ / : * ? "" < > |")
                    Else
                        With TrNodeLstViewDir
                            ' A clash is refused only when the existing node with that key is a
                            ' folder. A file of the same name does not block the new folder.
                            If .Nodes.ContainsKey(StrNewFolName1) Then
                                If .Nodes(StrNewFolName1).ImageKey.Contains("0folder") Then
                                    MsgBox("Destination folder already contains a folder with same name")
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        End With
                    End If
                Loop
                With TrNodeLstViewDir
                    Dim TrNodeNewFol As TreeNode = .Nodes.Add(StrNewFolName1, StrNewFolName1) 'A file's key may be the same text
                    TrNodeNewFol.ImageKey = "0folder"
                    TrNodeNewFol.SelectedImageKey = "0folder"
                    TrNodeNewFol.Tag = Now.ToUniversalTime & "~16"

                    ' The log line names the parent folder by its tree path, so entries stay
                    ' readable when they are shown by LoadChangesLog.
                    StrChangesLog += "> Added a folder named """ & StrNewFolName1 & """ in folder """ & .FullPath & """" & vbNewLine & vbNewLine
                End With
                ' SubPrepSave runs in both cases. When ChkBxSave is unchecked, assigning a fresh
                ' TreeViewSorter also re-sorts the tree so the new node takes its sorted place.
                If ChkBxSave.Checked = True Then
                    SubPrepSave()
                Else
                    SubPrepSave()
                    TreeView1.TreeViewNodeSorter = New TreeViewSorter
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: New Folder")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected items after the user types a confirmation word, and the current view
    ''' decides what is removed. Tree view removes TrNodeSel. Search view removes each selected
    ''' result and its tree node. List view removes the selected items from TrNodeLstViewDir. Every
    ''' confirmed path ends with SubPrepSave.
    ''' </summary>
    Private Sub SubDelete()
        Try
            Dim StrDel As String = ""

            If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                ' Names longer than 20 characters are cut to their first 19 characters plus "..."
                ' so the prompt stays short.
                If TreeView1.SelectedNode.Text.Length > 20 Then
                    If TreeView1.SelectedNode.ImageKey.Contains("0folder") Then
                        StrDel = InputBox("To delete folder '" & TreeView1.SelectedNode.Text.Substring(0, 19) & "...' and files inside it, Write any one of the following options" & vbNewLine & vbNewLine & _
                        ChrW(&H2022) & " Delete      " & ChrW(&H2022) & " Remove     " & ChrW(&H2022) & " X", "Delete?")
                    Else
                        StrDel = InputBox("To delete file '" & TreeView1.SelectedNode.Text.Substring(0, 19) & "...', Write any one of the following options" & vbNewLine & vbNewLine & _
                        ChrW(&H2022) & " Delete      " & ChrW(&H2022) & " Remove     " & ChrW(&H2022) & " X", "Delete?")
                    End If
                Else
                    If TreeView1.SelectedNode.ImageKey.Contains("0folder") Then
                        StrDel = InputBox("To delete folder '" & TreeView1.SelectedNode.Text & "' and files inside it, Write any one of the following options" & vbNewLine & vbNewLine & _
                        ChrW(&H2022) & " Delete      " & ChrW(&H2022) & " Remove     " & ChrW(&H2022) & " X", "Delete?")
                    Else
                        StrDel = InputBox("To delete file '" & TreeView1.SelectedNode.Text & "', Write any one of the following options" & vbNewLine & vbNewLine & _
                        ChrW(&H2022) & " Delete      " & ChrW(&H2022) & " Remove     " & ChrW(&H2022) & " X", "Delete?")
                    End If
                End If
            Else
                StrDel = InputBox("To delete selected Files/Folders, Write any one of the following options" & vbNewLine & vbNewLine & _
                ChrW(&H2022) & " Delete      " & ChrW(&H2022) & " Remove     " & ChrW(&H2022) & " X", "Delete?")
            End If
            ' Only "delete", "remove" or "x" in any letter case confirms the deletion. Cancel, an
            ' empty answer or anything else leaves everything untouched.
            If StrDel.ToLower = "delete" Or StrDel.ToLower = "remove" Or StrDel.ToLower = "x" Then


                If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then

                    TrNodeSel.Remove()

                Else

                    If CombBoxView.SelectedItem.ToString.ToLower = "search" Then

                        ' A search result's Name is an index into ArrTrNodSrchColl, which is how
                        ' each result finds its tree node. The log entry is written before the
                        ' node is removed, while its Text and FullPath can still be read.
                        For Each LstViewSrc As ListViewItem In LstViewSearch.SelectedItems
                            If LstViewSrc.ImageKey.Contains("0folder") Then
                                StrChangesLog += "> Deleted folder named """ & CType(ArrTrNodSrchColl(CInt(LstViewSrc.Name)), TreeNode).Text & """ in folder """ & CType(ArrTrNodSrchColl(CInt(LstViewSrc.Name)), TreeNode).FullPath & """" & vbNewLine & vbNewLine
                            Else
                                StrChangesLog += "> Deleted file named """ & CType(ArrTrNodSrchColl(CInt(LstViewSrc.Name)), TreeNode).Text & """ in folder """ & CType(ArrTrNodSrchColl(CInt(LstViewSrc.Name)), TreeNode).FullPath & """" & vbNewLine & vbNewLine
                            End If

                            CType(ArrTrNodSrchColl(CInt(LstViewSrc.Name)), TreeNode).Remove()
                            LstViewSrc.Remove()
                        Next
                    Else

                        Dim TrNodSrc As TreeNode = Nothing

                        ' If the tree's selected node is one of the list items about to be
                        ' deleted, its parent is remembered here and reselected afterwards, so the
                        ' tree does not stay on a removed node.
                        If ListView1.SelectedItems.ContainsKey(TreeView1.SelectedNode.Name) Then
                            TrNodSrc = TreeView1.SelectedNode.Parent
                        End If

                        For Each LstViewSrc As ListViewItem In ListView1.SelectedItems
                            If LstViewSrc.ImageKey.Contains("0folder") Then
                                StrChangesLog += "> Deleted folder named """ & LstViewSrc.Text & """ in folder """ & TrNodeLstViewDir.FullPath & """" & vbNewLine & vbNewLine
                            Else
                                StrChangesLog += "> Deleted file named """ & LstViewSrc.Text & """ in folder """ & TrNodeLstViewDir.FullPath & """" & vbNewLine & vbNewLine
                            End If

                            ' List items and their tree nodes share the same key, so the item's
                            ' Name finds the matching child of the current folder.
                            TrNodeLstViewDir.Nodes(LstViewSrc.Name).Remove()
                            LstViewSrc.Remove()
                        Next

                        If TrNodSrc Is Nothing = False Then
                            TreeView1.SelectedNode = TrNodSrc
                        End If

                    End If
                End If

                ' Runs after any confirmed deletion, in all three views.
                SubPrepSave()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Delete Files")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the view. In search view it only re-runs the search with FrmSearch's current
    ''' settings. Otherwise it handles unsaved changes, calls SubDecrFol, and then restores the
    ''' previous tree selection by path.
    ''' </summary>
    Private Sub SubRefresh()
        Try
            If CombBoxView.SelectedItem = "Search" Then
                SubSearch(FrmSearch.TxtBxSearch.Text, FrmSearch.RdBtnSrchAll.Checked, FrmSearch.ChkBxSubDir.Checked)
            Else
                ' Yes hands over to the Save button and returns without refreshing. No drops the
                ' changes flag, which ends the loop. Cancel returns and keeps the changes.
                Do Until BlnChanges = False
                    Dim Ans As MsgBoxResult = MsgBox("Changes made in file, Do you want to save them?", MsgBoxStyle.YesNoCancel)
                    If Ans = MsgBoxResult.Yes Then
                        BtnSave.PerformClick()
                        Exit Sub
                    ElseIf Ans = MsgBoxResult.No Then
                        BlnChanges = False
                    Else
                        Exit Sub
                    End If
                Loop
                Dim StrTrNdPathOld As String = ""

                ' The path is the parent's FullPath plus the node's key. A selection at level 0
                ' leaves the path empty.
                If TrNodeSel.Level > 0 Then
                    StrTrNdPathOld = TrNodeSel.Parent.FullPath & "\" & TrNodeSel.Name
                End If

                SubDecrFol()

                ' The walk starts at the first root node and steps down one level for each segment
                ' that exists as a child key. Segments that are missing are skipped, so the
                ' deepest match is selected. An empty path splits into a single "" segment, which
                ' normally matches no key, so the root ends up selected.
                Dim TrNodeSltFil As TreeNode = TreeView1.Nodes(0)
                For Each StrNodName As String In StrTrNdPathOld.Split("\")
                    If TrNodeSltFil.Nodes.ContainsKey(StrNodName) Then
                        TrNodeSltFil = TrNodeSltFil.Nodes(StrNodName)
                    End If
                Next
                TreeView1.SelectedNode = TrNodeSltFil
                TreeView1.SelectedNode.EnsureVisible()


                ' The search is run again only when results are listed, so those results match the
                ' tree as it is now.
                If LstViewSearch.Items.Count > 0 Then
                    SubSearch(FrmSearch.TxtBxSearch.Text, FrmSearch.RdBtnSrchAll.Checked, FrmSearch.ChkBxSubDir.Checked)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Refresh")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the two change logs into FrmChangesLog. Clearing first also drops any formatting left
    ''' in the rich text boxes.
    ''' </summary>
    Private Sub LoadChangesLog()
        Try
            FrmChangesLog.RchTxtChanged.Clear()
            FrmChangesLog.RchTxtChanges.Clear()
            FrmChangesLog.RchTxtChanged.Text = StrChangedLog
            FrmChangesLog.RchTxtChanges.Text = StrChangesLog
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Loading Changes Log")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the arrow icon and sort order for the column IntSortColumn and then applies the sort.
    ''' Picking the same column again flips between ascending and descending. Picking a different
    ''' column starts at ascending and removes the arrows from all other columns.
    ''' </summary>
    Private Sub SubSortListViewColmn(ByVal ListV As ListView)
        Try
            For Each LstColmn As ColumnHeader In ListV.Columns
                If LstColmn.Index <> IntSortColumn Then
                    LstColmn.ImageKey = ""
                Else
                    ' An image key containing "sort" marks the column already sorted, and only
                    ' then is the current order flipped.
                    If LstColmn.ImageKey.Contains("sort") Then
                        If ListV.Sorting = SortOrder.Ascending Then
                            ListV.Sorting = SortOrder.Descending
                            LstColmn.ImageKey = "sort_arrow_down"
                        Else
                            ListV.Sorting = SortOrder.Ascending
                            LstColmn.ImageKey = "sort_arrow_up"
                        End If
                    Else
                        ListV.Sorting = SortOrder.Ascending
                        LstColmn.ImageKey = "sort_arrow_up"
                    End If
                End If
            Next
            ' Assigning a new sorter built from the column and order makes the ListView sort its
            ' items again right away.
            ListV.ListViewItemSorter = New ListViewSorter(IntSortColumn, ListV.Sorting)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Sort List View")
        End Try
    End Sub

    ''' <summary>
    ''' Picks an image-list key from a file name and its numeric attribute string. The text after
    ''' the last dot is lower-cased and searched in semicolon-delimited extension lists in a fixed
    ''' order, and the first list that matches wins. The key gets "-h" added when the Hidden
    ''' attribute is set.
    ''' </summary>
    Private Function GetIcon(ByVal StrName As String, ByVal StrAttribs As String)
        Dim StrIconName As String = "file"
        Try
            Dim StrExtns As String = StrName
            If StrExtns.Contains(".") Then
                ' Wrapping the extension in semicolons means only whole entries match. For
                ' example, "Photo.JPG" becomes ";jpg;", which is found, while "mp" would not match
                ' ";mp3;". A name ending in a dot gives ";;", which is in no list.
                If ";ani;bmp;gif;ico;jpe;jpeg;jpg;pcx;png;psd;tga;tif;tiff;wmf;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Image icon
                    ' StrAttribs is parsed as an integer and cast to FileAttributes, whose flag
                    ' names, such as "Hidden, Archive", are searched for "Hidden".
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "image-h"
                    Else
                        StrIconName = "image"
                    End If
                ElseIf ";aac;ac3;aif;aifc;aiff;au;cda;dts;fla;flac;it;m1a;m2a;m3u;m4a;mid;midi;mka;mod;mp2;mp3;mpa;ogg;ra;rmi;spc;rmi;snd;umx;voc;wav;wma;xm;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Music icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "music-h"
                    Else
                        StrIconName = "music"
                    End If
                ElseIf ";3g2;3gp;3gp2;3gpp;amr;asf;avi;bik;d2v;dat;divx;drc;dsa;dsm;dss;dsv;flc;fli;flic;flv;ifo;ivf;m1v;m2v;m4b;m4p;m4v;mkv;mp2v;mp4;mpe;mpeg;mpg;mpv2;mov;ogm;pss;pva;qt;ram;ratdvd;rm;rmm;rmvb;roq;rpm;smk;swf;tp;tpr;ts;vob;vp6;wm;wmp;wmv;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Video icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "video-h"
                    Else
                        StrIconName = "video"
                    End If
                ElseIf ";exe;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Exe icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "exe-h"
                    Else
                        StrIconName = "exe"
                    End If
                ElseIf ";bat;cmd;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Batch icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "bat-h"
                    Else
                        StrIconName = "bat"
                    End If
                ElseIf ";msi;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Installer icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "msi-h"
                    Else
                        StrIconName = "msi"
                    End If
                ElseIf ";txt;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Text icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "text-h"
                    Else
                        StrIconName = "text"
                    End If
                ElseIf ";rtf;".Contains(";" & StrExtns.Remove(0, StrExtns.LastIndexOf(".") + 1).ToLower & ";") Then 'for Rich text icon
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "rtf-h"
                    Else
                        StrIconName = "rtf"
                    End If
                Else
                    If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                        StrIconName = "file-h"
                    Else
                        StrIconName = "file"
                    End If
                End If
            Else
                ' Names without a dot have no extension and always get the generic file icon,
                ' hidden or not.
                If CType(CType(StrAttribs, Integer), FileAttributes).ToString.Contains("Hidden") Then
                    StrIconName = "file-h"
                Else
                    StrIconName = "file"
                End If
            End If
            StrExtns = Nothing

            Return StrIconName
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Error: Getting icon")
            Return StrIconName
        End Try
    End Function

End Class
