''' <summary>
''' The user control the library's controls derive from.
''' </summary>
Public Class BaseUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

End Class
