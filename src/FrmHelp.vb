''' <summary>
''' On load, fills the rich text box with the Help resource parsed as RTF, and shows any load error
''' in a message box.
''' </summary>
Public Class FrmHelp
  Private Sub FrmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      Me.RichTextBox1.Clear()
      Dim ms As New System.IO.MemoryStream()
      Dim byteArr() As Byte = System.Text.Encoding.Default.GetBytes(My.Resources.Help)
      ms.Write(byteArr, 0, byteArr.Length)
      ms.Position = 0
      Me.RichTextBox1.LoadFile(ms, RichTextBoxStreamType.RichText)
    Catch ex As Exception
      MsgBox(ex.Message, , "SFE Help")
    End Try
  End Sub
End Class
