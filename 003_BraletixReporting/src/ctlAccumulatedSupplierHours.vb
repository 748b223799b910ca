''' <summary>
''' Lets the user pick a date range and one or more suppliers, runs
''' rptAccumulatedSupplierHoursReport with them, and passes the result to the hosting ReportsCenter
''' for display. GenerateReport checks that a supplier is checked, calls the parent's showWF and
''' closeWF around the run, and stores the report's Data in mData. The export button reuses mData
''' and runs the report only when nothing is stored yet.
''' </summary>
Public Class ctlAccumulatedSupplierHours
    Implements IReport

    Dim mReport As New rptAccumulatedSupplierHoursReport

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "AccumulatedSupplierHoursReport"
        End Get
    End Property

    ''' <summary>
    ''' Joins the checked supplier values with commas, so checking 3 and 7 gives "3,7"; with none
    ''' checked the result is empty.
    ''' </summary>
    Private Function getSelectedSupplierIDs() As String
        Dim Ids As String = ""

        For Each supplierID As Integer In cboSupplier.Properties.GetItems().GetCheckedValues
            Ids &= IIf(Ids <> "", ",", "") & supplierID
        Next
        Return Ids
    End Function

    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter, and callers then skip the
    ''' wait form and display.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
    End Sub

    Private Sub GenerateReport()
        Dim frm As ReportsCenter = getParent()
        Try
            errorProvider.ClearErrors()

            Dim supplierIds As String = getSelectedSupplierIDs()

            ' An empty ID list stops the run before the report is queried, leaving mData as it
            ' was.
            If supplierIds.Length = 0 Then
                errorProvider.SetError(cboSupplier, "Please select supplier to view data")
                Exit Sub
            End If

            If frm IsNot Nothing Then
                frm.showWF()
            End If

            mReport.runreport(dtFrom.DateTime, dtTo.DateTime, supplierIds)
            If frm IsNot Nothing Then
                frm.ShowReport(mReport)
            End If
            ' Stored only after a run succeeds, so export sees the last successful result.
            mData = mReport.Data
        Catch ex As Exception
            If frm IsNot Nothing Then
                frm.closeWF()
            End If
            Throw ex
        Finally
            If frm IsNot Nothing Then
                frm.closeWF()
            End If
        End Try
    End Sub
    Private Sub ctlAccumulatedSupplierHours_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(Me.cboSupplier)
        dtFrom.EditValue = Now.Date
        dtTo.EditValue = Now.Date
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        dtFrom.EditValue = Now.Date
        dtTo.EditValue = Now.Date
        ' Leaves mData unchanged, so a later export still writes the previous run's data.
        cboSupplier.EditValue = Nothing
    End Sub

    Private mData As DataTable
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub
End Class
