''' <summary>
''' Declares a public class with no fields, methods or behavior of its own.
''' </summary>
Public Class FrmChangesLog

End Class
