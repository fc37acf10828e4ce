Imports System.IO
Imports SimpleFileEncryption

''' <summary>The file browser on an archive of SampleFolder: open, browse, preview, extract, open, close.</summary>
Public Class BrowserTests
    ''' <summary>
    ''' Reads the Text of each ListView1 item in display order, so the assertions check the sort
    ''' order as well as the contents.
    ''' </summary>
    Private Shared Function ListNames(browser As FrmFileBrowser) As String()
        Return browser.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' Opens with pw12, the password SampleArchive encrypts with, then selects the "fol" node so
    ''' that ListView1 shows fol's children instead of the root's single item.
    ''' </summary>
    Private Shared Function OpenFol(archive As String) As FrmFileBrowser
        Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
        browser.TreeView1.SelectedNode = NodeAt(browser, "fol")
        Return browser
    End Function

    ''' <summary>
    ''' The list puts the folder "sub" ahead of the files, and the files follow in name order. The
    ''' view combo starts on "Details", and the main form stays hidden while the browser is open.
    ''' </summary>
    <Fact>
    Public Sub DecryptFolderOpensTheTree()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   Assert.Equal({"sub", "a.txt", "p.png", "r.rtf"}, ListNames(browser))
                   Assert.Equal("y.txt", NodeAt(browser, "fol\sub").Nodes(0).Text)
                   Assert.Equal("Details", browser.CombBoxView.SelectedItem)
                   Assert.False(Global.SimpleFileEncryption.My.MyProject.Forms.Form1.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordSaysSoAndReturnsToTheMainWindow()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim frm As Form1 = Main()
                   PickFile(archive)
                   Password("wrong")
                   ' The expected message is queued before the click, so it is ready when
                   ' decryption with the wrong password fails.
                   Msg("Invalid Password or Corrupted File")
                   frm.BtnDecFol.PerformClick()
                   WaitForSteps()
                   ' Success here means the main window comes back and the browser never becomes
                   ' visible.
                   WaitUntil(Function() Main().Visible)
                   Assert.False(Browser().Visible)
               End Sub)
    End Sub

    ''' <summary>
    ''' The sample gives fol four children (sub plus three files). The tree label counts fol and sub
    ''' as 2 folders, and a.txt, p.png, r.rtf and sub\y.txt as 4 files.
    ''' </summary>
    <Fact>
    Public Sub EveryViewShowsTheFolder()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   ' Each list style must show ListView1 with its selection label, hide the tree
                   ' and search list, set the matching View value and keep all four items.
                   For Each pair In {("Large Icon", View.LargeIcon), ("Small Icon", View.SmallIcon), ("List", View.List), ("Tile", View.Tile), ("Details", View.Details)}
                       browser.CombBoxView.SelectedItem = pair.Item1
                       Assert.True(browser.ListView1.Visible And browser.LblNumSelFilsLV.Visible)
                       Assert.False(browser.TreeView1.Visible Or browser.LstViewSearch.Visible)
                       Assert.Equal(pair.Item2, browser.ListView1.View)
                       Assert.Equal(4, browser.ListView1.Items.Count)
                   Next
                   browser.CombBoxView.SelectedItem = "TreeView"
                   Assert.True(browser.TreeView1.Visible And browser.LblNumTotFilsTV.Visible)
                   Assert.False(browser.ListView1.Visible)
                   Assert.Equal("Total 2 folders and 4 files", browser.LblNumTotFilsTV.Text)
                   browser.CombBoxView.SelectedItem = "Search"
                   Assert.True(browser.LstViewSearch.Visible And browser.LblNumSelFilsLVSrch.Visible)
                   Assert.False(browser.ListView1.Visible Or browser.TreeView1.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PathBoxAndBackNavigate()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
                   ' Paths in the path box begin with "\\", the root's own name, so "\\fol\sub" is
                   ' the folder holding only y.txt.
                   browser.CmbBxDirList.Text = "\\fol\sub"
                   browser.BtnOkDirList.PerformClick()
                   Assert.Equal({"y.txt"}, ListNames(browser))
                   ' The first Back returns to fol and selects its first item; the second Back
                   ' reaches the root, whose only child is fol.
                   browser.BtnBack.PerformClick()
                   Assert.Equal({"sub", "a.txt", "p.png", "r.rtf"}, ListNames(browser))
                   Assert.True(browser.ListView1.Items(0).Selected)
                   browser.BtnBack.PerformClick()
                   Assert.Equal({"fol"}, ListNames(browser))
               End Sub)
    End Sub

    <Fact>
    Public Sub RootCanNotBeRenamedOrDeleted()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
                   browser.CombBoxView.SelectedItem = "TreeView"
                   browser.TreeView1.SelectedNode = browser.TreeView1.Nodes(0)
                   ' The input is queued but should never be used. A rename or delete prompt for
                   ' the root would consume it.
                   Input("x")
                   browser.BtnDelete.PerformClick()
                   CallPrivate(browser, "TreeView1_KeyDown", browser.TreeView1, New KeyEventArgs(Keys.Delete))
                   ' Waits for any prompt the key handler might still raise before the queue is
                   ' checked.
                   Pause(500)
                   ' "x" is still the pending step, so neither the Delete button nor the Delete
                   ' key asked anything about the root, and the root node is still there.
                   Assert.Equal("input 'x'", StepsLeft())
                   Assert.Equal(1, browser.TreeView1.Nodes.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAFileShowsItsSizeAndDates()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   SelectItem(browser, "a.txt")
                   WaitUntil(Function() browser.LblFileSize.Visible)
                   ' a.txt holds "alpha text", which is 10 characters and so 10 bytes.
                   Assert.Equal("Size: 10 bytes", browser.LblFileSize.Text)
                   Assert.StartsWith("Last Modified: ", browser.LblLastModifi.Text)
                   ' The sample folder is written while the tests run, so both dates carry the
                   ' current year.
                   Assert.Contains(CStr(Now.Year), browser.LblLastModifi.Text)
                   Assert.Contains(CStr(Now.Year), browser.LblDateCreated.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ColumnClickAndSortMenuSort()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   ' The search list's column handler is called with ListView1 as the sender. The
                   ' result shows it sorts whichever list it is given.
                   CallPrivate(browser, "LstViewSearch_ColumnClick", browser.ListView1, New ColumnClickEventArgs(1))
                   Assert.Equal({"sub", "a.txt", "r.rtf", "p.png"}, ListNames(browser))
                   ' A second click on the same column reverses the first order exactly.
                   CallPrivate(browser, "LstViewSearch_ColumnClick", browser.ListView1, New ColumnClickEventArgs(1))
                   Assert.Equal({"p.png", "r.rtf", "a.txt", "sub"}, ListNames(browser))
                   ' Sorting by name restores the order the folder opened with.
                   browser.MenuItmName.PerformClick()
                   Assert.Equal({"sub", "a.txt", "p.png", "r.rtf"}, ListNames(browser))
               End Sub)
    End Sub

    ''' <summary>
    ''' This test builds its own folder instead of the shared sample, because r.rtf must be
    ''' read-only before encryption. That gives it an attributes value that differs from the other
    ''' items.
    ''' </summary>
    <Fact>
    Public Sub SortByAttributesOrdersByTheAttributesColumn()
        Dim fol As String = SampleFolder(NewFolder())
        File.SetAttributes(Path.Combine(fol, "r.rtf"), FileAttributes.ReadOnly)
        Dim archive As String = EncryptFolder(fol, "pw12")
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   browser.MenuItmAttrib.PerformClick()
                   ' Sorting by attributes marks the column ascending, and this places the
                   ' read-only r.rtf last.
                   Assert.Equal("sort_arrow_up", browser.ClmAttrib.ImageKey)
                   Assert.Equal("r.rtf", ListNames(browser).Last())
                   ' Leaving fol and coming back reloads the list, and the attributes order still
                   ' applies.
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol\sub")
                   browser.TreeView1.SelectedNode = NodeAt(browser, "fol")
                   Assert.Equal("r.rtf", ListNames(browser).Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenuIsAttachedAndChoosesItsItems()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   ' One context menu is shared by all three views, so its items have to be chosen
                   ' by the current selection.
                   Assert.Same(browser.ConMenuFiles, browser.ListView1.ContextMenu)
                   Assert.Same(browser.ConMenuFiles, browser.TreeView1.ContextMenu)
                   Assert.Same(browser.ConMenuFiles, browser.LstViewSearch.ContextMenu)
                   ' Raises the menu's Popup directly. With nothing selected, Open is hidden.
                   CallPrivate(browser.ConMenuFiles, "OnPopup", EventArgs.Empty)
                   Assert.False(browser.MenuItmOpen.Visible)
                   SelectItem(browser, "a.txt")
                   CallPrivate(browser.ConMenuFiles, "OnPopup", EventArgs.Empty)
                   ' Once a file is selected, both Open and Extract are offered.
                   Assert.True(browser.MenuItmOpen.Visible And browser.MenuItmExtr.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewShowsImageTextAndRichText()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   SelectItem(browser, "p.png")
                   ' The preview fills in later, so each check waits for its control. The PNG is
                   ' the 3 x 2 bitmap that SampleFolder saves.
                   WaitUntil(Function() browser.LblDimensions.Visible)
                   Assert.Equal("Dimensions: 3 x 2", browser.LblDimensions.Text)
                   SelectItem(browser, "a.txt")
                   WaitUntil(Function() browser.RchTxtBxPreview.Visible AndAlso browser.RchTxtBxPreview.Text <> "")
                   Assert.Equal("alpha text", browser.RchTxtBxPreview.Text)
                   SelectItem(browser, "r.rtf")
                   ' For the RTF, only the visible words are checked; its control words are not
                   ' part of the expectation.
                   WaitUntil(Function() browser.RchTxtBxPreview.Text.Contains("rich words"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExtractGivesTheSameBytes()
        Dim archive As String = SampleArchive()
        ' SampleArchive copies the source folder next to the archive, so dir\fol holds the
        ' original bytes to compare against.
        Dim dir As String = Path.GetDirectoryName(archive)
        Dim dest As String = NewFolder()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
                   ' Extracting the root's "fol" item recreates fol itself under dest, with
                   ' sub\y.txt inside it.
                   SelectItem(browser, "fol")
                   browser.FolBrFileExtrct.SelectedPath = dest
                   PickFolder()
                   browser.BtnExtr.PerformClick()
                   WaitForSteps()
                   CloseProgress(browser)
               End Sub)
        For Each name As String In {"a.txt", "p.png", "r.rtf", Path.Combine("sub", "y.txt")}
            Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "fol", name)), File.ReadAllBytes(Path.Combine(dest, "fol", name)))
        Next
    End Sub

    <Fact>
    Public Sub ExtractingAgainAsksAndEachAnswerDoesWhatItSays()
        Dim archive As String = SampleArchive()
        Dim dir As String = Path.GetDirectoryName(archive)
        Dim dest As String = NewFolder()
        ' The "old" copies sit directly in dest, not under fol. Extracting fol's four items one by
        ' one writes them at the top of dest.
        Directory.CreateDirectory(Path.Combine(dest, "sub"))
        For Each name As String In {"a.txt", "p.png", "r.rtf", Path.Combine("sub", "y.txt")}
            File.WriteAllText(Path.Combine(dest, name), "old")
        Next
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   For Each item As ListViewItem In browser.ListView1.Items
                       item.Selected = True
                   Next
                   browser.FolBrFileExtrct.SelectedPath = dest
                   PickFolder()
                   ' In list order: sub\y.txt, a.txt, p.png, r.rtf
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnSkip.PerformClick())
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnRen.PerformClick())
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnOver.PerformClick())
                   Answer(Of DlgFileOverwrite)(Sub(f) f.BtnCancelExtrct.PerformClick())
                   browser.BtnExtr.PerformClick()
                   WaitForSteps()
                   CloseProgress(browser)
               End Sub)
        Assert.Equal("old", File.ReadAllText(Path.Combine(dest, "sub", "y.txt")))
        Assert.Equal("old", File.ReadAllText(Path.Combine(dest, "a.txt")))
        Assert.Equal("alpha text", File.ReadAllText(Path.Combine(dest, "a (1).txt")))
        Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "fol", "p.png")), File.ReadAllBytes(Path.Combine(dest, "p.png")))
        Assert.Equal("old", File.ReadAllText(Path.Combine(dest, "r.rtf")))
    End Sub

    <Fact>
    Public Sub OpenExtractsTheFileUnderTheTempFolder()
        Dim archive As String = SampleArchive()
        ' Open extracts into "SFE TMP" under the temp path and keeps the archive's folder path.
        ' The file is deleted first, so the assertion can only pass on a fresh extraction.
        Dim extracted As String = Path.Combine(Path.GetTempPath(), "SFE TMP", "fol", "a.txt")
        File.Delete(extracted)
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenFol(archive)
                   SelectItem(browser, "a.txt")
                   Msg("Error: Extract Temp")
                   browser.MenuItmOpen.PerformClick()
                   WaitForSteps()
               End Sub)
        Assert.Equal("alpha text", File.ReadAllText(extracted))
    End Sub

    <Fact>
    Public Sub EscapeClosesTheBrowserBackToTheMainWindow()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   Dim browser As FrmFileBrowser = OpenArchive(archive, "pw12")
                   ' Escape goes through the browser's own key handler. It disposes the browser
                   ' rather than hiding it, and the main window shows again.
                   CallPrivate(browser, "FrmFileBrowser_KeyDown", browser, New KeyEventArgs(Keys.Escape))
                   Assert.True(browser.IsDisposed)
                   Assert.True(Main().Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheBrowserStartedWithOpnfolEndsTheProgram()
        Dim archive As String = SampleArchive()
        RunSta(Sub()
                   ' Queued before Form1 is shown: with "/opnfol" and an archive path as
                   ' arguments, the password is asked for and the browser opens on startup.
                   Password("pw12")
                   Dim frm As Form1 = Global.SimpleFileEncryption.My.MyProject.Forms.Form1
                   frm.Show()
                   WaitUntil(Function() Browser().Visible)
                   Browser().Close()
                   ' A browser started this way takes Form1 down with it when it closes.
                   WaitUntil(Function() frm.IsDisposed)
               End Sub, "/opnfol", archive)
    End Sub
End Class
