Imports SimpleFileEncryption.Utilities
Imports System.ComponentModel
Imports SimpleFileEncryption.Utilities.FileUtil
Imports SimpleFileEncryption.Utilities.AppUtil

Partial Public Class FrmFileBrowser
    Inherits Form
#Region "Windows Form Designer generated code"


#End Region

End Class
