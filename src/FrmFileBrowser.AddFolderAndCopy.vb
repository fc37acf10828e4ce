' Builds and inspects the folder tree that TreeView1 shows, as part of the FrmFileBrowser form.
' SubAddFolder mirrors a disk folder and all its subfolders into a chosen tree node. It hands each
' folder's files to SubAddFiles and appends a line to StrChangesLog for every folder node it
' creates. FnCalcFileSize walks every node of the tree and sums the inclusive numeric ranges
' stored in file node tags. AddImageList fills the two image lists whose keys, such as "0folder",
' the nodes use. SubAddPaste gathers the selected nodes into ArrTrNodPasteColl and sets BlnPaste
' and BlnCut for a later paste.
Imports System.IO
Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

#Region "Form Functions & Subs"

    ''' <summary>
    ''' Adds a folder to the treeview (treenode).
    ''' Takes the path and a selected treenode to start the add at.
    ''' </summary>
    Private Sub SubAddFolder(ByVal TrNodeAddIn As TreeNode, _
                             ByVal StrPath As String)

        Try
            BlnCancel = False
            Dim StrPathIn As String = StrPath

            'Extend to directory names
            Dim ArrDirColl As New ArrayList
            ' Every folder below StrPath, at any depth, is listed here once as a full path. The
            ' loop below rebuilds each one's chain of nodes from the top, so the order of this
            ' list does not matter.
            ArrDirColl.AddRange(FileIO.FileSystem.GetDirectories(StrPath, FileIO.SearchOption.SearchAllSubDirectories))

            'add nodes
            Dim TrNodeAdd As TreeNode = TrNodeAddIn
            Dim ArrSplitPath As New ArrayList
            Dim DrInfoIn As IO.DirectoryInfo = FileIO.FileSystem.GetDirectoryInfo(StrPathIn) 'pathin to info
            ' A child with the same name is reused instead of being added again, so adding the
            ' same folder twice merges into the existing node, which keeps its first tag.
            If TrNodeAddIn.Nodes.ContainsKey(DrInfoIn.Name) = False Then
                'Add a node with no error:
                TrNodeAddIn.Nodes.Add(DrInfoIn.Name, DrInfoIn.Name).ImageKey = "0folder"
                TrNodeAddIn.Nodes.Item(DrInfoIn.Name).SelectedImageKey = "0folder"
                ' Folder tags hold the UTC creation time and the attribute flags joined by "~".
                TrNodeAddIn.Nodes.Item(DrInfoIn.Name).Tag = DrInfoIn.CreationTimeUtc & "~" & DrInfoIn.Attributes

                TrNodeAdd = TrNodeAddIn.Nodes.Item(DrInfoIn.Name)

                StrChangesLog &= "> Added a folder named """ & DrInfoIn.Name & """ in folder """ & TrNodeAddIn.FullPath & """" & vbNewLine & vbNewLine
            End If

            ' The top-level files go into the folder's node whether it was just made or already
            ' existed.
            SubAddFiles(Directory.GetFiles(StrPathIn), TrNodeAddIn.Nodes.Item(DrInfoIn.Name))

            'reset
            DrInfoIn = Nothing

            For Each StrDir As String In ArrDirColl
                'pathin to info
                TrNodeAdd = TrNodeAddIn.Nodes.Item(FileIO.FileSystem.GetDirectoryInfo(StrPathIn).Name)

                ' Remove(Length) keeps only the first StrPathIn.Length characters, so this checks
                ' that StrDir starts with StrPathIn.
                If StrDir.Remove(StrPathIn.Length) = StrPathIn Then 'Make sure path contains the same parts
                    ArrSplitPath.Clear()

                    ' The rest of the path is split into folder names; for StrPathIn "C:\Data" and
                    ' StrDir "C:\Data\a\b", "\a\b" becomes "a\b" and then the parts "a" and "b".
                    ArrSplitPath.AddRange(StrDir.Remove(0, StrPathIn.Length).TrimStart("\"c, Path.DirectorySeparatorChar).Split("\"c, Path.DirectorySeparatorChar))
                    For IntEach As Integer = 0 To ArrSplitPath.Count - 1
                        If String.IsNullOrEmpty(ArrSplitPath.Item(IntEach)) = False Then
                            ' Existing nodes are stepped into, so only the missing parts of the
                            ' chain are created.
                            If TrNodeAdd.Nodes.ContainsKey(ArrSplitPath.Item(IntEach)) Then
                                TrNodeAdd = TrNodeAdd.Nodes(ArrSplitPath.Item(IntEach))
                            Else
                                'Add part of path

                                Dim StrDirPart As String = StrPathIn & "\" & Join(ArrSplitPath.GetRange(0, IntEach + 1).ToArray, "\")
                                ' StrDirPart is the disk path of the parts walked so far, such as
                                ' "C:\Data\a" for part 0 of "a\b". A part whose folder no longer
                                ' exists is skipped, and the walk stays at the current node.
                                If FileIO.FileSystem.DirectoryExists(StrDirPart) Then
                                    Dim DrInfo As IO.DirectoryInfo = FileIO.FileSystem.GetDirectoryInfo(StrDirPart)


                                    TrNodeAdd.Nodes.Add(DrInfo.Name, DrInfo.Name).ImageKey = "0folder"
                                    TrNodeAdd.Nodes.Item(DrInfo.Name).SelectedImageKey = "0folder"
                                    TrNodeAdd.Nodes.Item(DrInfo.Name).Tag = DrInfo.CreationTimeUtc & "~" & DrInfo.Attributes


                                    TrNodeAdd = TrNodeAdd.Nodes.Item(DrInfo.Name)

                                    ' The log names the parent node's path, since TrNodeAdd has
                                    ' already moved to the new child.
                                    StrChangesLog &= "> Added a folder named """ & DrInfo.Name & """ in folder """ & TrNodeAdd.Parent.FullPath & """" & vbNewLine & vbNewLine

                                    DrInfo = Nothing
                                End If
                            End If
                        End If
                    Next IntEach
                    ' The files of StrDir go into the deepest node the walk reached.
                    SubAddFiles(Directory.GetFiles(StrDir), TrNodeAdd)
                End If
            Next StrDir

        Catch ex As Exception
            ' Any error stops the whole add, and the folders added before it stay in the tree.
            MsgBox(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error: Add Folder")
        End Try
    End Sub

    ''' <summary>
    ''' Calculates the total size of all files.
    ''' </summary>
    Private Function FnCalcFileSize() As Long
        Dim LngLengths As Long = 0

        Try
            If TreeView1.Nodes.Count > 0 Then
                Dim TrNodeSelec As TreeNode = TreeView1.Nodes(0)
                ' GetNodeCount(True) counts the nodes at every level, so the loop visits each node
                ' once in pre-order and stops just as the walk would run past the last node.
                For IntEach As Integer = 1 To TreeView1.GetNodeCount(True) 'Loop through all nodes
                    'Calculate size
                    If Not TrNodeSelec.ImageKey.Contains("0folder") Then
                        ' Only nodes whose name begins with "file" followed by a space are
                        ' counted. A name with no space makes IndexOf return -1 and Remove throw,
                        ' which ends the sum in the Catch.
                        If TrNodeSelec.Name.Remove(TrNodeSelec.Name.IndexOf(" ")) = "file" Then
                            ' Tag holds two numbers as "start~end", and the range is inclusive:
                            ' "100~199" adds 199 - 100 + 1 = 100.
                            LngLengths += (CDbl(TrNodeSelec.Tag.ToString.Split("~"c)(1)) - _
                                           CDbl(TrNodeSelec.Tag.ToString.Split("~"c)(0)) + 1)
                        End If
                    End If
                    ' Descend to the first child when there is one; otherwise move on to the next
                    ' node at the same or a higher level.
                    If TrNodeSelec.GetNodeCount(True) > 0 Then
                        TrNodeSelec = TrNodeSelec.Nodes(0)
                    Else
                        ' Climb while the node is its parent's last child, so that NextNode then
                        ' lands on the next sibling of the nearest ancestor that has one.
                        Do While TrNodeSelec.Level > 0 AndAlso TrNodeSelec.Index = TrNodeSelec.Parent.LastNode.Index
                            TrNodeSelec = TrNodeSelec.Parent
                        Loop
                        TrNodeSelec = TrNodeSelec.NextNode
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error: Calculate File Size")
        End Try
        ' After an error, the total counted so far is returned.
        Return LngLengths
    End Function

    ''' <summary>
    ''' Add imagelist for the listview and combobox.
    ''' </summary>
    Private Sub AddImageList()
        Try
            'Clear all
            ImgListIconsLarge.Images.Clear()
            ImgListIconsSmall.Images.Clear()

            ' Each icon key is paired with a "-h" variant, and nodes pick their image by key, such
            ' as "0folder" as set in SubAddFolder.
            ImgListIconsLarge.Images.Add("bat", My.Resources.bat)
            ImgListIconsLarge.Images.Add("bat-h", My.Resources.bat_h)
            ImgListIconsLarge.Images.Add("exe", My.Resources.exe)
            ImgListIconsLarge.Images.Add("exe-h", My.Resources.exe_h)
            ImgListIconsLarge.Images.Add("file", My.Resources.file)
            ImgListIconsLarge.Images.Add("file-h", My.Resources.file_h)

            ImgListIconsLarge.Images.Add("0folder", My.Resources._0folder)
            ImgListIconsLarge.Images.Add("0folder-h", My.Resources._0folder_h)
            ImgListIconsLarge.Images.Add("image", My.Resources.image)
            ImgListIconsLarge.Images.Add("image-h", My.Resources.image_h)
            ImgListIconsLarge.Images.Add("msi", My.Resources.msi)
            ImgListIconsLarge.Images.Add("msi-h", My.Resources.msi_h)
            ImgListIconsLarge.Images.Add("music", My.Resources.music)
            ImgListIconsLarge.Images.Add("music-h", My.Resources.music_h)
            ImgListIconsLarge.Images.Add("rtf", My.Resources.rtf)
            ImgListIconsLarge.Images.Add("rtf-h", My.Resources.rtf_h)
            ImgListIconsLarge.Images.Add("text", My.Resources.text)
            ImgListIconsLarge.Images.Add("text-h", My.Resources.text_h)
            ImgListIconsLarge.Images.Add("video", My.Resources.video)
            ImgListIconsLarge.Images.Add("video-h", My.Resources.video_h)


            ' "transparent" is added first, so it takes index 0 in the small list only. The small
            ' list also holds the two sort arrows, which the large list lacks.
            ImgListIconsSmall.Images.Add("transparent", My.Resources.transparent)
            ImgListIconsSmall.Images.Add("bat", My.Resources.bat)
            ImgListIconsSmall.Images.Add("bat-h", My.Resources.bat_h)
            ImgListIconsSmall.Images.Add("exe", My.Resources.exe)
            ImgListIconsSmall.Images.Add("exe-h", My.Resources.exe_h)
            ImgListIconsSmall.Images.Add("file", My.Resources.file)
            ImgListIconsSmall.Images.Add("file-h", My.Resources.file_h)

            ImgListIconsSmall.Images.Add("0folder", My.Resources._0folder)
            ImgListIconsSmall.Images.Add("0folder-h", My.Resources._0folder_h)
            ImgListIconsSmall.Images.Add("image", My.Resources.image)
            ImgListIconsSmall.Images.Add("image-h", My.Resources.image_h)
            ImgListIconsSmall.Images.Add("msi", My.Resources.msi)
            ImgListIconsSmall.Images.Add("msi-h", My.Resources.msi_h)
            ImgListIconsSmall.Images.Add("music", My.Resources.music)
            ImgListIconsSmall.Images.Add("music-h", My.Resources.music_h)
            ImgListIconsSmall.Images.Add("rtf", My.Resources.rtf)
            ImgListIconsSmall.Images.Add("rtf-h", My.Resources.rtf_h)
            ImgListIconsSmall.Images.Add("text", My.Resources.text)
            ImgListIconsSmall.Images.Add("text-h", My.Resources.text_h)
            ImgListIconsSmall.Images.Add("video", My.Resources.video)
            ImgListIconsSmall.Images.Add("video-h", My.Resources.video_h)


            ImgListIconsSmall.Images.Add("sort_arrow_down", My.Resources.sort_arrow_down)
            ImgListIconsSmall.Images.Add("sort_arrow_up", My.Resources.sort_arrow_up)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the list to paste
    ''' </summary>
    ''' <param name="Cut">Cut operation is selected.</param>
    Private Sub SubAddPaste(ByVal [Cut] As Boolean)
        Try
            ' The list is emptied on every call, so only the latest copy or cut is kept.
            ArrTrNodPasteColl.Clear()

            ' View names are compared in lower case, so the casing of the combo box items does not
            ' matter.
            If CombBoxView.SelectedItem.ToString.ToLower = "treeview" Then
                ' The root node, Nodes(0), is never copied or cut. In tree view only the single
                ' selected node is taken.
                If Not TreeView1.SelectedNode.Equals(TreeView1.Nodes(0)) Then
                    'apply copy or cut
                    'add all selected items
                    ArrTrNodPasteColl.Add(TreeView1.SelectedNode)
                    BlnPaste = True
                End If
            ElseIf CombBoxView.SelectedItem.ToString.ToLower = "search" Then
                If LstViewSearch.SelectedItems.Count > 0 Then
                    'add all selected items
                    For Each LstViewItm As ListViewItem In LstViewSearch.SelectedItems
                        ' Search items are mapped back to tree nodes through ArrTrNodSrchColl,
                        ' using each item's Name.
                        ArrTrNodPasteColl.Add(ArrTrNodSrchColl(LstViewItm.Name))
                    Next
                    BlnPaste = True
                End If
            ElseIf ListView1.SelectedItems.Count > 0 Then
                'add all selected items
                For Each LstViewItm As ListViewItem In ListView1.SelectedItems
                    ' In the list view, each item's Name is the key of its node under
                    ' TrNodeLstViewDir.
                    ArrTrNodPasteColl.Add(TrNodeLstViewDir.Nodes(LstViewItm.Name))
                Next
                BlnPaste = True
            End If

            ' BlnCut is set even when nothing was selected.
            BlnCut = [Cut]
        Catch ex As Exception
            ' An error clears BlnPaste, though ArrTrNodPasteColl may keep the nodes added before
            ' the error.
            BlnPaste = False
            MsgBox(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error: Prepair Paste List")
        End Try
    End Sub
#End Region

End Class
