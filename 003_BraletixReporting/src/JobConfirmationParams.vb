Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the job/project number and purchase order number that the subcontractor job
''' confirmation prints in place of the booking's own; OK closes with DialogResult.OK.
''' </summary>
Public Class JobConfirmationParams
    Inherits XtraForm

    ''' <summary>
    ''' The editors are fields so that GetJobNumber and GetPurchaseOrderNo can still read them after
    ''' the dialog closes.
    ''' </summary>
    Private ReadOnly txtJobNumber As New TextEdit
    Private ReadOnly txtPurchaseOrderNo As New TextEdit

    Public Sub New()
        Text = "Job Confirmation"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 150)
        ' Each label sits at top and its editor 18 below it, so the second editor lands at 74,
        ' above the buttons at 110.
        AddField("Job/Project Number", txtJobNumber, 10)
        AddField("Purchase Order Number", txtPurchaseOrderNo, 56)
        Dim btnOK As New SimpleButton
        btnOK.Text = "OK"
        ' Setting DialogResult on each button closes a modal form with that result, so no click
        ' handler is needed.
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(130, 110)
        Dim btnCancel As New SimpleButton
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(215, 110)
        Controls.AddRange(New Control() {btnOK, btnCancel})
        ' Enter presses OK and Esc presses Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub AddField(ByVal caption As String, ByVal editor As TextEdit, ByVal top As Integer)
        Dim lbl As New LabelControl
        lbl.Text = caption
        lbl.Location = New Point(10, top)
        editor.Location = New Point(10, top + 18)
        editor.Width = 280
        Controls.AddRange(New Control() {lbl, editor})
    End Sub

    ''' <summary>
    ''' This returns the typed text as is, which may be empty. It is read even if the user
    ''' cancelled, so the caller should check DialogResult first.
    ''' </summary>
    Public ReadOnly Property GetJobNumber() As String
        Get
            Return txtJobNumber.Text
        End Get
    End Property

    Public ReadOnly Property GetPurchaseOrderNo() As String
        Get
            Return txtPurchaseOrderNo.Text
        End Get
    End Property

End Class
