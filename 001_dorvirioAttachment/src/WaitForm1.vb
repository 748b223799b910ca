''' <summary>
''' The wait form of the splash screen managers (frmFileExplorer, the Reports Centre): a caption
''' and the description of the current step, which SetWaitFormDescription changes.
''' </summary>
Public Class WaitForm1
    Inherits DevExpress.XtraWaitForm.WaitForm

    Private lblCaption As New Label()
    Private lblDescription As New Label()

    Public Sub New()
        ClientSize = New Size(246, 66)
        lblCaption.SetBounds(12, 10, 222, 20)
        lblCaption.Font = New Font(Font, FontStyle.Bold)
        lblCaption.Text = "Please Wait"
        lblDescription.SetBounds(12, 34, 222, 20)
        lblDescription.Text = "Loading ..."
        Controls.Add(lblCaption)
        Controls.Add(lblDescription)
    End Sub

    Public Overrides Sub SetCaption(ByVal caption As String)
        MyBase.SetCaption(caption)
        lblCaption.Text = caption
    End Sub

    Public Overrides Sub SetDescription(ByVal description As String)
        MyBase.SetDescription(description)
        lblDescription.Text = description
    End Sub
End Class
