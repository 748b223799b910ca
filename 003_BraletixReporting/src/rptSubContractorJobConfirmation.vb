Imports System.ComponentModel
Imports DevExpress.XtraReports.Parameters

''' <summary>
''' The job confirmation sent to a subcontractor: the booking row, under a title that carries the
''' values GenerateBookingReports puts in the report's parameters.
''' </summary>
Public Class rptSubContractorJobConfirmation
    Inherits rptTableReport

    ''' <summary>
    ''' Keys are the names of the report parameters added in New; values are the captions printed
    ''' before each parameter's value in the title.
    ''' </summary>
    Private ReadOnly captions As New Dictionary(Of String, String) From {
        {"JobNumber", "Job/Project Number"}, {"PurchaseOrderNo", "Purchase Order Number"},
        {"BookingDuration", "Duration"}, {"CustomerContactName", "Site Contact"},
        {"MachineAttachments", "Attachments"}, {"SupplierPhoneFax", "Supplier"}}

    Public Sub New()
        MyBase.New("Job Confirmation")
        For Each name As String In captions.Keys
            Dim item As New Parameter
            item.Name = name
            ' Starts empty, so a parameter that is never set prints as a blank value.
            item.Value = ""
            Parameters.AddRange(New Parameter() {item})
        Next
        ' The title holds several lines, so the label wraps and grows in height.
        lblTitle.Multiline = True
        lblTitle.CanGrow = True
    End Sub

    Private Sub rptSubContractorJobConfirmation_BeforePrint(sender As Object, e As CancelEventArgs) Handles Me.BeforePrint
        Dim title As String = "Job Confirmation"
        For Each item In captions
            ' Each pair adds one line, e.g. JobNumber set to 1204 adds "Job/Project Number: 1204";
            ' a Nothing value prints as empty.
            title &= vbNewLine & item.Value & ": " & Convert.ToString(Parameters.Item(item.Key).Value)
        Next
        setTitle(title)
    End Sub

End Class
