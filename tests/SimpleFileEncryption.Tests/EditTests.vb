Imports System.IO
Imports SimpleFileEncryption

''' <summary>Changing an archive in the browser: add, new folder, rename, delete, paste, save, search, refresh, log.</summary>
Public Class EditTests
    ''' <summary>
    ''' Opens the shared sample with pw12 and selects fol, as the browser tests do.
    ''' </summary>
    Private Shared Function OpenFol(archive As String) As FrmFileBrowser
        Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
        ' No preview thread here: it shares fields with the save and refresh that these tests run
        browser.ChkBxPreview.Checked = False
        browser.TreeView1.SelectedNode = NodeAt(browser, "fol")
        Return browser
    End Function

    ''' <summary>
    ''' Looks up a ListView1 item by its exact text. First throws if no item matches, which fails
    ''' the test at once.
    ''' </summary>
    Private Shared Function Item(browser As FrmFileBrowser, text As String) As ListViewItem
        Return browser.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text)
    End Function

    ''' <summary>
    ''' Builds drag data like an Explorer file drop. DragEventArgs carries screen coordinates, so
    ''' the control-relative point is converted first.
    ''' </summary>
    Private Shared Function Drop(control As Control, point As Drawing.Point, ParamArray paths As String()) As DragEventArgs
        Dim screen As Drawing.Point = control.PointToScreen(point)
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, screen.X, screen.Y, DragDropEffects.All, DragDropEffects.All)
    End Function

    <Fact>
    Public Sub AddedFilesAndFoldersAreWrittenIntoTheArchive()
        Dim archive As String = SampleArchive()
        Dim src As String = NewFolder()
        File.WriteAllText(Path.Combine(src, "one.txt"), "one")
        File.WriteAllText(Path.Combine(src, "two.txt"), "two two")
        File.WriteAllText(Path.Combine(src, "three.txt"), "three")
        Dim added As String = Path.Combine(src, "added")
        Directory.CreateDirectory(Path.Combine(added, "inner"))
        File.WriteAllText(Path.Combine(added, "inner", "deep.txt"), "deep")
        Directory.CreateDirectory(Path.Combine(src, "other"))
        File.WriteAllText(Path.Combine(src, "other", "two.txt"), "other two")
        Directory.CreateDirectory(Path.Combine(src, "more", "inner2"))
        File.WriteAllText(Path.Combine(src, "more", "inner2", "x.txt"), "x")
        Dim dest As String = Nothing
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   PickFile(Path.Combine(src, "one.txt"))
                   ' Each add asks whether to add and save; answering Yes makes it save at once,
                   ' so every add waits for the save thread.
                   Msg("Selected files will be added and changes will be saved", "Yes")
                   browser.BtnAddFile.PerformClick()
                   WaitSaved(browser)
                   browser.FolBrAddFol.SelectedPath = added
                   PickFolder()
                   Msg("The folder will be added and changes will be saved", "Yes")
                   browser.BtnAddFol.PerformClick()
                   WaitSaved(browser)
                   SelectItem(browser, "a.txt")
                   ' Two pixels inside the item's bounds keeps the drag point on "sub" and off its
                   ' edge.
                   Dim target As Drawing.Rectangle = Item(browser, "sub").Bounds
                   CallPrivate(browser, "LstViewSearch_DragOver", browser.ListView1, Drop(browser.ListView1, New Drawing.Point(target.X + 2, target.Y + 2), Path.Combine(src, "two.txt")))
                   ' Dragging over a folder item selects it as the drop target.
                   Assert.Equal({"sub"}, browser.ListView1.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                   ' Two files of one name in one drop, and a folder path that ends with a separator
                   Msg("Droped files/folders will be added", "Yes")
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnRen.PerformClick())
                   ' The drop point is near the bottom-left of the list, below the items. The
                   ' reopened tree shows these land in fol, not in sub. The duplicate name gets
                   ' "two (1).txt" through the queued Rename answer, and "more" with a trailing
                   ' separator is added as the folder "more".
                   CallPrivate(browser, "ListView1_DragDrop", browser.ListView1, Drop(browser.ListView1, New Drawing.Point(5, browser.ListView1.Height - 5), Path.Combine(src, "two.txt"), Path.Combine(src, "other", "two.txt"), Path.Combine(src, "more") & Path.DirectorySeparatorChar))
                   WaitForSteps()
                   WaitSaved(browser)
                   browser.CombBoxView.SelectedItem = "TreeView"
                   Dim subNode As TreeNode = NodeAt(browser, "fol\sub")
                   ' EnsureVisible scrolls sub into view so its Bounds give a real point to drop
                   ' on.
                   subNode.EnsureVisible()
                   Msg("Droped files/folders will be added", "Yes")
                   CallPrivate(browser, "TreeView1_DragDrop", browser.TreeView1, Drop(browser.TreeView1, New Drawing.Point(subNode.Bounds.X + 2, subNode.Bounds.Y + 2), Path.Combine(src, "three.txt")))
                   WaitSaved(browser)
                   ' Closing and reopening makes the checks read the saved archive instead of the
                   ' edited tree in memory.
                   browser.Close()
                   Dim reopened As FrmFileBrowser = OpenArchive(archive, "pw12")
                   ' The reopened tree lists folders and files together in name order.
                   Assert.Equal({"a.txt", "added", "more", "one.txt", "p.png", "r.rtf", "sub", "two (1).txt", "two.txt"}, Names(reopened, "fol"))
                   Assert.Equal({"inner"}, Names(reopened, "fol\added"))
                   Assert.Equal({"inner2"}, Names(reopened, "fol\more"))
                   Assert.Equal({"three.txt", "y.txt"}, Names(reopened, "fol\sub"))
                   dest = ExtractAll(reopened)
               End Sub)
        Assert.Equal("one", File.ReadAllText(Path.Combine(dest, "fol", "one.txt")))
        Assert.Equal("two two", File.ReadAllText(Path.Combine(dest, "fol", "two.txt")))
        ' "two (1).txt" holds "other two", so the second file of the same name was the one
        ' renamed.
        Assert.Equal("other two", File.ReadAllText(Path.Combine(dest, "fol", "two (1).txt")))
        Assert.Equal("x", File.ReadAllText(Path.Combine(dest, "fol", "more", "inner2", "x.txt")))
        Assert.Equal("three", File.ReadAllText(Path.Combine(dest, "fol", "sub", "three.txt")))
        Assert.Equal("deep", File.ReadAllText(Path.Combine(dest, "fol", "added", "inner", "deep.txt")))
        Assert.Equal("alpha text", File.ReadAllText(Path.Combine(dest, "fol", "a.txt")))
    End Sub

    <Fact>
    Public Sub NewFolderRenameAndDeleteAreSavedAndLogged()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Input("made")
                   ' Ctrl+N in the list makes a new folder and takes its name from the queued
                   ' "made".
                   CallPrivate(browser, "ListView1_KeyDown", browser.ListView1, New KeyEventArgs(Keys.Control Or Keys.N))
                   WaitForSteps()
                   Msg("Name can not contain")
                   ' A name with "/" is refused with a message and nothing is renamed.
                   CallPrivate(browser, "ListView1_AfterLabelEdit", browser.ListView1, New LabelEditEventArgs(Item(browser, "a.txt").Index, "b/c.txt"))
                   Msg("Do you want to rename the item?", "Yes")
                   CallPrivate(browser, "ListView1_AfterLabelEdit", browser.ListView1, New LabelEditEventArgs(Item(browser, "a.txt").Index, "b.txt"))
                   Msg("Do you want to rename the item?", "Yes")
                   ' The tree's label edit renames folders, here sub to sub2.
                   CallPrivate(browser, "TreeView1_AfterLabelEdit", browser.TreeView1, New NodeLabelEditEventArgs(NodeAt(browser, "fol\sub"), "sub2"))
                   SelectItem(browser, "r.rtf")
                   ' Any input other than "Delete" cancels the delete, so r.rtf stays.
                   Input("nope")
                   browser.BtnDelete.PerformClick()
                   Assert.Contains("r.rtf", Names(browser, "fol"))
                   Input("Delete")
                   browser.BtnDelete.PerformClick()
                   ' The names are sorted here because edits leave the tree in memory in no set
                   ' order. After reopening, the same names come back already sorted.
                   Assert.Equal({"b.txt", "made", "p.png", "sub2"}, Names(browser, "fol").OrderBy(Function(n) n).ToArray())
                   browser.BtnChngLog.PerformClick()
                   Dim log As FrmChangesLog = Global.SimpleFileEncryption.My.MyProject.Forms.FrmChangesLog
                   ' Unsaved changes are listed in RchTxtChanges. Folder paths there use the
                   ' "\\fol" form of the path box.
                   Assert.Contains("> Added a folder named ""made"" in folder ""\\fol""", log.RchTxtChanges.Text)
                   Assert.Contains("> Rename file ""a.txt"" to ""b.txt""", log.RchTxtChanges.Text)
                   Assert.Contains("> Deleted file named ""r.rtf""", log.RchTxtChanges.Text)
                   Save(browser)
                   ' Saving empties the pending list and moves its entries into RchTxtChanged.
                   Assert.Equal("", log.RchTxtChanges.Text)
                   Assert.Contains("> Deleted file named ""r.rtf""", log.RchTxtChanged.Text)
                   browser.Close()
                   Dim reopened As FrmFileBrowser = OpenArchive(archive, "pw12")
                   Assert.Equal({"b.txt", "made", "p.png", "sub2"}, Names(reopened, "fol"))
                   ' The renamed folder keeps its contents after the save.
                   Assert.Equal({"y.txt"}, Names(reopened, "fol\sub2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CutCopyAndPasteAreSaved()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   browser.ChkBxSave.Checked = True
                   SelectItem(browser, "a.txt")
                   browser.MenuItmCopy.PerformClick()
                   ' Pasting a copy into its own folder names it "a - Copy 1.txt".
                   browser.MenuItmPaste.PerformClick()
                   SelectItem(browser, "p.png")
                   browser.MenuItmCut.PerformClick()
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol\sub")
                   ' Cut followed by paste moves p.png into sub and out of fol.
                   browser.MenuItmPaste.PerformClick()
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol")
                   SelectItem(browser, "a.txt")
                   browser.MenuItmCopy.PerformClick()
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol\sub")
                   browser.MenuItmPaste.PerformClick()
                   ' The second paste of a.txt into sub meets the first, and the Rename answer
                   ' gives "a (1).txt".
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnRen.PerformClick())
                   browser.MenuItmPaste.PerformClick()
                   Save(browser)
                   browser.Close()
                   Dim reopened As FrmFileBrowser = OpenArchive(archive, "pw12")
                   Assert.Equal({"a - Copy 1.txt", "a.txt", "r.rtf", "sub"}, Names(reopened, "fol"))
                   Assert.Equal({"a (1).txt", "a.txt", "p.png", "y.txt"}, Names(reopened, "fol\sub"))
                   Dim dest As String = ExtractAll(reopened)
                   ' Both copies extract with a.txt's own contents.
                   Assert.Equal("alpha text", File.ReadAllText(Path.Combine(dest, "fol", "sub", "a (1).txt")))
                   Assert.Equal("alpha text", File.ReadAllText(Path.Combine(dest, "fol", "a - Copy 1.txt")))
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchFindsInAllOrTheCurrentFolderAndDeletesFromResults()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Dim results = Function() browser.LstViewSearch.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray()
                   ' Each tuple is (search all, include subfolders, expected names). All of fol's
                   ' tree finds both .txt files. fol alone finds a.txt. fol with its subfolders
                   ' finds both again.
                   For Each scope In {(True, False, {"a.txt", "y.txt"}), (False, False, {"a.txt"}), (False, True, {"a.txt", "y.txt"})}
                       ' The answer is queued before the click that brings up the search form.
                       Answer(Of FrmSearch)(Sub(f)
                                                f.TxtBxSearch.Text = "txt"
                                                f.RdBtnSrchAll.Checked = scope.Item1
                                                f.RdBtnCurFol.Checked = Not scope.Item1
                                                f.ChkBxSubDir.Checked = scope.Item2
                                                f.BtnSearch.PerformClick()
                                            End Sub)
                       browser.BtnSearch.PerformClick()
                       ' Running a search switches the view to "Search"; going back to "Details"
                       ' readies the next round.
                       Assert.Equal("Search", browser.CombBoxView.SelectedItem)
                       Assert.Equal(scope.Item3, results())
                       browser.CombBoxView.SelectedItem = "Details"
                   Next
                   browser.CombBoxView.SelectedItem = "Search"
                   browser.LstViewSearch.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "y.txt").Selected = True
                   Input("Delete")
                   browser.BtnDelete.PerformClick()
                   ' Deleting from the results removes y.txt from both the results and sub in the
                   ' tree.
                   Assert.Equal({"a.txt"}, results())
                   Assert.Empty(Names(browser, "fol\sub"))
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameInSearchResultsIsSaved()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Answer(Of FrmSearch)(Sub(f)
                                            f.TxtBxSearch.Text = "y.txt"
                                            f.BtnSearch.PerformClick()
                                        End Sub)
                   browser.BtnSearch.PerformClick()
                   browser.LstViewSearch.Items(0).Selected = True
                   ' Rename from the menu opens the label editor on the selected result, and the
                   ' Return key then commits it.
                   browser.MenuItmRen.PerformClick()
                   ' Mono's ListView keeps its label edit box in its inner item control
                   Dim box As TextBox = DirectCast(GetField(GetField(browser.LstViewSearch, "item_control"), "edit_text_box"), TextBox)
                   Assert.True(box.Visible)
                   box.Text = "z.txt"
                   Msg("Do you want to Rename the File(s)?", "Yes")
                   CallPrivate(box, "OnKeyDown", New KeyEventArgs(Keys.Return))
                   ' The rename only reaches the archive through Save, so the reopened sub shows
                   ' z.txt.
                   Save(browser)
                   browser.Close()
                   Assert.Equal({"z.txt"}, Names(OpenArchive(archive, "pw12"), "fol\sub"))
               End Sub)
    End Sub

    <Fact>
    Public Sub RenamesInSearchResultsCheckTheItemsOwnFolder()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   ' Searches every folder and selects every result, so a rename applies to all of
                   ' them.
                   Dim search = Sub(text As String)
                                    Answer(Of FrmSearch)(Sub(f)
                                                             f.TxtBxSearch.Text = text
                                                             f.RdBtnSrchAll.Checked = True
                                                             f.BtnSearch.PerformClick()
                                                         End Sub)
                                    browser.BtnSearch.PerformClick()
                                    For Each found As ListViewItem In browser.LstViewSearch.Items
                                        found.Selected = True
                                    Next
                                End Sub
                   Dim rename = Sub(label As String)
                                    ' The edit is raised on the first selected result; the handler
                                    ' renames every selected one.
                                    CallPrivate(browser, "LstViewSearch_AfterLabelEdit", browser.LstViewSearch, New LabelEditEventArgs(browser.LstViewSearch.SelectedIndices(0), label))
                                    WaitForSteps()
                                End Sub
                   search("a.txt")
                   Msg("Do you want to Rename the File(s)?", "Yes")
                   ' a.txt sits in fol beside r.rtf. The clash is checked in the item's own folder
                   ' and refused.
                   Msg("Destination Folder already contains a File with same name")
                   rename("r.rtf")
                   search("sub")
                   Msg("Do you want to Rename the File(s)?", "Yes")
                   rename("sub2")
                   ' Renaming a folder also updates the path box's list of folder paths.
                   Assert.Contains("\\fol\sub2", browser.CmbBxDirList.Items.Cast(Of String))
                   Assert.DoesNotContain("\\fol\sub", browser.CmbBxDirList.Items.Cast(Of String))
                   ' Many at once: a folder that is the last in its parent, and a file with no extension
                   search("a.txt")
                   Msg("Do you want to Rename the File(s)?", "Yes")
                   rename("af")
                   ' "f" matches fol, af and r.rtf. Renaming all three to "g" keeps each file's
                   ' extension: fol becomes g, af becomes g, and r.rtf becomes g.rtf.
                   search("f")
                   Msg("Do you want to Rename the File(s)?", "Yes")
                   rename("g")
                   Assert.Equal({"g"}, Names(browser, ""))
                   Assert.Equal({"g", "g.rtf", "p.png", "sub2"}, Names(browser, "g").OrderBy(Function(n) n).ToArray())
                   ' None of these renames may produce an error message.
                   Assert.DoesNotContain(Messages, Function(m) m.Contains("Error"))
               End Sub)
    End Sub

    <Fact>
    Public Sub NewFolderAndPasteLeaveTheItemsThereAsTheyAre()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   ' A folder may be named as a file is keyed: "file " and the file's name
                   Input("file a.txt")
                   ' The name "file a.txt" must not be confused with the node a.txt. The new node
                   ' gets the folder image "0folder", and a.txt's Tag still has its five "~"
                   ' fields.
                   browser.BtnNewFol.PerformClick()
                   Assert.Equal("0folder", NodeAt(browser, "fol\file a.txt").ImageKey)
                   Assert.Equal(5, CStr(NodeAt(browser, "fol\a.txt").Tag).Split("~"c).Length)
                   browser.CombBoxView.SelectedItem = "TreeView"
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol\sub")
                   browser.MenuItmCut.PerformClick()
                   Msg("The destination folder is inside the folder ""sub"" being moved")
                   ' The paste target is sub itself, the folder being cut, so the paste is refused
                   ' with a message.
                   browser.MenuItmPaste.PerformClick()
                   WaitForSteps()
                   ' After the refused move, sub still holds only y.txt.
                   Assert.Equal({"y.txt"}, Names(browser, "fol\sub"))
               End Sub)
    End Sub

    <Fact>
    Public Sub RefreshAsksAboutUnsavedChangesAndNoDropsThem()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Input("made")
                   browser.BtnNewFol.PerformClick()
                   Assert.Contains("made", Names(browser, "fol"))
                   Msg("Changes made in file, Do you want to save them?", "No")
                   ' Answering No discards the unsaved new folder on refresh, and the selection
                   ' goes back to \\fol.
                   browser.BtnRefresh.PerformClick()
                   Assert.DoesNotContain("made", Names(browser, "fol"))
                   Assert.Equal("\\fol", browser.TreeView1.SelectedNode.FullPath)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedChangesAsksFirst()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Input("made")
                   browser.BtnNewFol.PerformClick()
                   ' Cancel keeps the browser open with its changes. No then closes and disposes
                   ' it without saving.
                   Msg("Changes made in file, Do you want to save them?", "Cancel")
                   browser.Close()
                   Assert.True(browser.Visible)
                   Msg("Changes made in file, Do you want to save them?", "No")
                   browser.Close()
                   Assert.True(browser.IsDisposed)
               End Sub)
    End Sub
End Class
