''' <summary>
''' The wait form that ctrEmail's splash screen manager shows while attachments load.
''' </summary>
Public Class frmWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

End Class
