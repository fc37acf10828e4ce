Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so the form's window and controls are still released
        ' if disposing the component container throws.
        Try
            ' Components are disposed only when called from Dispose(), not from the finalizer. The
            ' container can be Nothing when no component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents LblView As System.Windows.Forms.Label
    Friend WithEvents ClmName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmLastModified As System.Windows.Forms.ColumnHeader
    Friend WithEvents GrpBxProperties As System.Windows.Forms.GroupBox
    Friend WithEvents CmbBxDirList As System.Windows.Forms.ComboBox
    Friend WithEvents BtnExtr As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnRename As System.Windows.Forms.Button
    Friend WithEvents BtnNewFol As System.Windows.Forms.Button
    Friend WithEvents BtnAddFol As System.Windows.Forms.Button
    Friend WithEvents ChkBxSave As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnRefresh As System.Windows.Forms.Button
    Friend WithEvents BtnOkDirList As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ClmCreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmAttrib As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblNumSelFilsLV As System.Windows.Forms.Label
    Friend WithEvents LblNumTotFilsTV As System.Windows.Forms.Label
    Friend WithEvents ImgListIconsLarge As System.Windows.Forms.ImageList
    Friend WithEvents ImgListIconsSmall As System.Windows.Forms.ImageList
    Friend WithEvents BtnChngLog As System.Windows.Forms.Button
    Friend WithEvents ConMenuFiles As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItmNewFol As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSeparat As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmExtr As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmRen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmDel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmAddFol As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmLargIcon As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmDetail As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSmlIcon As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmList As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmTile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmTree As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSort As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmName As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmModif As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmCreat As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmAttrib As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSeparat1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents ClmNameSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmSizeSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmModifSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmCreateSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmPathSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmAttrbSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblNumSelFilsLVSrch As System.Windows.Forms.Label
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents FolBrFileExtrct As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' This is a Windows Forms timer and ticks on the UI thread, so it can update progress controls
    ''' while work runs on another thread.
    ''' </summary>
    Friend WithEvents TmrProgress As System.Windows.Forms.Timer
    Friend WithEvents MenuItmAddFil As System.Windows.Forms.MenuItem
    Friend WithEvents OpnFilDlgAddFil As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents FolBrAddFol As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ClmExt As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClmExtSrch As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItmOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmCut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSeparat2 As System.Windows.Forms.MenuItem

#Region "Global Variables and Events"

    Friend StrFilePath As String = "" 'The already opened file
    Dim StrPreviewTag As String = "" 'Stores the property tag of the item previewed in PicBxPreview
    Dim StrPreviewType As String = "" 'Stores the type of preview available
    Dim StrDirListStart As String = "" 'The header's start position, read from the end of the file in SubDecrFol()
    Dim StrBackSelDir As String = "" 'The folder left by BtnBack_Click(), selected again in the list, initially empty
    Public StrChangedLog As String = "" 'The log of the changes already saved, if empty no changes
    Dim StrChangesLog As String = "" 'The log of the changes not saved yet, moved to StrChangedLog by SubSaveFile()
    Dim StrLastCombView As String = "Details" 'The previous view of the LstView control menu before changing to search mode
    Dim StrExtrFileDlg As String = "" 'StrExtrFilePath from last extract dialog
    Dim StrExtrFilePath As String = "" 'StrExtrFilePath must retain the last used file path in the extract file dialog
    Dim TrNodeSel As TreeNode = Nothing 'Stores the currently selected Node in the TreeView1 treeview
    Dim ArrTrNodSrchColl As New ArrayList 'Holds the TreeNodes found by SubSearch(), indexed by the Name of their LstViewSearch items
    Dim ArrTrNodPasteColl As New ArrayList 'Holds Collection of Tree Nodes to Paste
    Dim LastDropItm As ListViewItem = Nothing 'Contains the last listviewitem that was dragged over
    Dim SrcFil As FileStream 'The opened encrypted folder file, set in SubPrepDecrFol()
    Dim DestFile As FileStream 'The new copy of the encrypted folder file, written by SubSaveFile()
    Dim BlnStopPreview As Boolean = False 'Set to stop the preview process
    Public BlnCancel As Boolean = False ' Set by FrmProgrs if user presses cancel
    Dim BlnChanges As Boolean = False 'True if add files or add folder items have been requested
    Dim BlnShowProgress As Boolean = False 'What it says
    Dim BlnPaste As Boolean = False 'Indicates that a paste operation is in progress
    Dim BlnCut As Boolean = False 'Set to True in SubAddPaste() used in SubPaste() to indicate cut and paste
    Public BlnExitOnClose As Boolean = False 'Set to True by Form1 for /opnfol to exit program upon FrmFileBrowser close
    Dim MsgLstChr As Integer 'Last character of the encrypted message, set in SubPrepDecrFol()
    Dim DecMsgK As Integer 'The random number the bytes are shifted by, set in SubPrepDecrFol()
    Dim IntSortColumn As Integer = 0 'Indicates the current column that the LstView is sorted by
    Dim IntSortColumnSrch As Integer = 0 'As IntSortColumn but for LstViewSearch
    ''' <summary>
    ''' Declared without a type, this field is an Object holding a boxed Integer, and arithmetic on
    ''' it is late bound.
    ''' </summary>
    Dim IntWaitCount = 0 'Holds the current loop iteration, used in TmrListViewItmSel_Tick()
    Dim IntTotFilesToProgrs As Integer = 0 'Enumerator of total files to be processed, shown in FrmDProgrs
    Dim IntTotFilesProgrsd As Integer = 0 'Enumerator of files already processed, shown in FrmDProgrs
    ''' <summary>
    ''' The thread is created once per form instance, and a Thread object can only be started once.
    ''' Another preview run needs a new Thread assigned here. The preview code runs off the UI
    ''' thread, so it must not touch controls directly.
    ''' </summary>
    Dim ThrGetPreview As New Threading.Thread(AddressOf GetPreview) 'Thread to extract file for GetPreview()
    ''' <summary>
    ''' Like ThrGetPreview, this Thread can be started only once, and code run on it must not access
    ''' controls directly.
    ''' </summary>
    Dim ThrSaveFile As New Threading.Thread(AddressOf SubSaveFile) 'Thread to carry out File Save as a background task
    Dim TmpByt As Byte 'A buffer to hold one encrypted byte read from file
    ''' <summary>
    ''' This field initializer builds a progress form together with every browser form, before
    ''' InitializeComponent runs.
    ''' </summary>
    Dim FrmDProgrs As New FrmProgrs 'Instance of the progress dialog
    ''' <summary>
    ''' This is a 100 x 50 pixel bitmap that holds a GDI+ resource for as long as the form keeps it.
    ''' </summary>
    Dim BmpLoading As New Bitmap(100, 50) 'Contains bitmap playing loading animation in PicBxPreview
#End Region

    ''' <summary>
    ''' Field initializers, including the threads, the progress form and the bitmap, run before this
    ''' body. The designer controls are still Nothing when those initializers run, so they must not
    ''' use any control.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
