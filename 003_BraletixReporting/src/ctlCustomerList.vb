''' ***************************************************************************************************
''' *** Application:   Reports Center 0.0
''' *** File:          ctlCustomer
''' *** Description:   Customer Report -> Customer full report
''' ***************************************************************************************************

Public Class ctlCustomerList
    Implements IReport

#Region "Variables"

    ''' <summary>
    ''' Created once in the constructor and reused by every regeneration, so the report property
    ''' always returns this same instance.
    ''' </summary>
    Private mReport As rptCustomerReport
    ''' <summary>
    ''' Holds the most recently fetched table and stays Nothing until GenerateReport first succeeds;
    ''' the Excel export reads it directly.
    ''' </summary>
    Private mData As DataTable

#End Region

#Region " Properties"

    ''' <summary>
    ''' Before GenerateReport runs, the returned report has no data source assigned.
    ''' </summary>
    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return Me.mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "CustomerReport"
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mReport = New rptCustomerReport

    End Sub

    ''' ***************************************************************************************************
    ''' *** Method:      getParent
    ''' *** Return:      Parent Window form (ReportsCenter... shoud be the only one used as it is MDI)
    ''' ***************************************************************************************************
    Private Function getParent() As ReportsCenter
        ' ParentForm is Nothing when the control is not hosted on a form, and TryCast yields
        ' Nothing when the host is another form type, so callers must check the result.
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, Braletix.Reporting.ReportsCenter)
        End If

        Return Nothing
    End Function

    ''' ***************************************************************************************************
    ''' *** Method:      RunDefault
    ''' *** Description: Implemented from IReport
    ''' *** Return:      None
    ''' ***************************************************************************************************
    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub

#End Region

#Region "Methods"

    ''' ***************************************************************************************************
    ''' *** Subroutine:  GenerateReport
    ''' *** Description: Generate New Report
    ''' *** Return:      None
    ''' ***************************************************************************************************
    Private Sub GenerateReport()
        ' May be Nothing, so every call on it below is guarded; without a ReportsCenter host the
        ' data is still bound but the report is not shown.
        Dim dlgWait As ReportsCenter = Me.getParent()

        Try
            ' The checkbox state is read at generation time, so changing it later has no effect
            ' until the report is generated again.
            mData = Braletix.Library.DAL.CustomerExtended.rptCustomerReport(Me.chkIncludeInactiveCustomer.Checked)
            ' The table name must match the DataMember set below, or the report would not find its
            ' rows.
            mData.TableName = "DT_Customer"
            mReport.DataSource = mData
            mReport.DataMember = "DT_Customer"
            If Not dlgWait Is Nothing Then dlgWait.ShowReport(mReport)
        Catch ex As Exception
            ' On failure the wait form is closed and the exception is passed on to the caller.
            If Not dlgWait Is Nothing Then
                dlgWait.closeWF()
            End If
            Throw ex
        Finally
            ' Runs on both success and failure, so the wait form is closed after ShowReport
            ' returns.
            If Not dlgWait Is Nothing Then
                dlgWait.closeWF()
            End If
        End Try
    End Sub

#End Region

#Region "Handlers"

    ''' ***************************************************************************************************
    ''' *** Event:       Report_Load
    ''' *** Description: Control load event
    ''' *** Return:      None
    ''' ***************************************************************************************************
    Private Sub ctlCustomerList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' ***************************************************************************************************
    ''' *** Event:       btnLoadReport_Click
    ''' *** Description: Re-Generate New Report
    ''' *** Return:      None
    ''' ***************************************************************************************************
    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        ' Each click fetches fresh data and replaces mData.
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' Only clears the checkbox; the report shown keeps its old data until Load is clicked
        ' again.
        Me.chkIncludeInactiveCustomer.Checked = False
    End Sub


    ''' ***************************************************************************************************
    ''' *** Event:       btnExportExcel_Click
    ''' *** Description: Export Report To Excel
    ''' *** Return:      None
    ''' ***************************************************************************************************
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Data is fetched only on the first export; later exports reuse the last fetched table
        ' even if the checkbox has changed since, and if generation throws the export is never
        ' reached.
        If mData Is Nothing Then Me.GenerateReport()

        ' Export reports data to Excel
        ReportUtils.Export(mData)
    End Sub


#End Region

End Class
