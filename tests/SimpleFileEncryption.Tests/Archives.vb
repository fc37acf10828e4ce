Imports System.IO
Imports SimpleFileEncryption

''' <summary>Makes test folders and encrypts them with the program's own Encrypt Folder button.</summary>
Friend Module Archives
    Function Main() As Form1
        Dim frm As Form1 = Global.SimpleFileEncryption.My.MyProject.Forms.Form1
        frm.Show()
        WaitUntil(Function() frm.Visible)
        Return frm
    End Function

    Function Browser() As FrmFileBrowser
        Return Global.SimpleFileEncryption.My.MyProject.Forms.FrmFileBrowser
    End Function

    ''' <summary>fol\ with a.txt, p.png (3 x 2), r.rtf and sub\y.txt.</summary>
    Function SampleFolder(dir As String) As String
        Dim fol As String = Path.Combine(dir, "fol")
        Directory.CreateDirectory(Path.Combine(fol, "sub"))
        File.WriteAllText(Path.Combine(fol, "a.txt"), "alpha text")
        Using bmp As New Drawing.Bitmap(3, 2)
            bmp.Save(Path.Combine(fol, "p.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        File.WriteAllText(Path.Combine(fol, "r.rtf"), "{\rtf1\ansi rich words\par}")
        File.WriteAllText(Path.Combine(fol, "sub", "y.txt"), "why")
        Return fol
    End Function

    ''' <summary>Encrypts the folder into fol.snked beside it through the Encrypt Folder button.</summary>
    Function EncryptFolder(fol As String, pass As String, Optional hint As String = Nothing) As String
        Dim archive As String = fol & ".snked"
        RunSta(Sub()
                   Dim frm As Form1 = Main()
                   frm.FolDlgEncFol.SelectedPath = fol
                   PickFolder()
                   PickFile(archive)
                   Password(pass, hint:=hint)
                   frm.BtnEncFol.PerformClick()
                   WaitForSteps()
                   WaitUntil(Function() frm.ThrEncFol IsNot Nothing AndAlso Not frm.ThrEncFol.IsAlive)
               End Sub)
        Return archive
    End Function

    Private SampleDir As String

    ''' <summary>
    ''' A copy, in a new folder, of SampleFolder and its archive fol.snked (password pw12), which
    ''' Encrypt Folder makes once for all the tests.
    ''' </summary>
    Function SampleArchive() As String
        If SampleDir Is Nothing Then
            Dim dir As String = NewFolder()
            EncryptFolder(SampleFolder(dir), "pw12")
            SampleDir = dir
        End If
        Dim copy As String = NewFolder()
        My.Computer.FileSystem.CopyDirectory(SampleDir, copy, True)
        Return Path.Combine(copy, "fol.snked")
    End Function

    ''' <summary>Opens the archive with Decrypt Folder and waits for the browser.</summary>
    Function OpenArchive(archive As String, pass As String) As FrmFileBrowser
        Dim frm As Form1 = Main()
        PickFile(archive)
        Password(pass)
        frm.BtnDecFol.PerformClick()
        WaitUntil(Function() Browser().Visible)
        Return Browser()
    End Function

    ''' <summary>Waits for the browser's work to end, then closes its progress window as a user would.</summary>
    Sub CloseProgress(browser As FrmFileBrowser)
        Dim progress As FrmProgrs = DirectCast(GetField(browser, "FrmDProgrs"), FrmProgrs)
        WaitUntil(Function() progress.BoolAllowExit)
        If progress.Visible Then progress.Close()
        WaitUntil(Function() browser.Enabled)
    End Sub

    ''' <summary>Presses Save and waits for the save thread and its refresh.</summary>
    Sub Save(browser As FrmFileBrowser)
        browser.BtnSave.PerformClick()
        WaitSaved(browser)
    End Sub

    Sub WaitSaved(browser As FrmFileBrowser)
        WaitUntil(Function() Not DirectCast(GetField(browser, "ThrSaveFile"), Threading.Thread).IsAlive AndAlso browser.Enabled)
    End Sub

    ''' <summary>Extracts the whole root of the browser's archive into a new folder.</summary>
    Function ExtractAll(browser As FrmFileBrowser) As String
        Dim dest As String = NewFolder()
        browser.CombBoxView.SelectedItem = "TreeView"
        browser.TreeView1.SelectedNode = browser.TreeView1.Nodes(0)
        browser.FolBrFileExtrct.SelectedPath = dest
        PickFolder()
        browser.BtnExtr.PerformClick()
        WaitForSteps()
        CloseProgress(browser)
        Return dest
    End Function

    ''' <summary>Names of the nodes below the path, in tree order.</summary>
    Function Names(browser As FrmFileBrowser, path As String) As String()
        Return NodeAt(browser, path).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>Selects one list item as a click does: selected and focused.</summary>
    Sub SelectItem(browser As FrmFileBrowser, text As String)
        browser.ListView1.SelectedItems.Clear()
        Dim item As ListViewItem = browser.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text)
        item.Selected = True
        item.Focused = True
    End Sub

    ''' <summary>The node at a path below the root, such as "fol\sub".</summary>
    Function NodeAt(browser As FrmFileBrowser, path As String) As TreeNode
        Dim node As TreeNode = browser.TreeView1.Nodes(0)
        If path = "" Then Return node
        For Each part As String In path.Split("\"c)
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
        Next
        Return node
    End Function
End Module
