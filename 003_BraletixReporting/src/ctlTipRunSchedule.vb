' Builds the Tip Run Schedule report from a date range and an optional dump site, and shows it
' through the hosting ReportsCenter form. On load, the control fills the date pickers with
' defaults and the dump site list. The load button and RunDefault both call GenerateReport.
' GenerateReport validates the range, builds the parameter caption, fetches rows and binds them to
' the one report instance held in mReport. Export reuses the table from the last run in mData,
' generating it first when no run has happened.
Imports DevExpress.XtraReports.UI

Public Class ctlTipRunSchedule
    Inherits Braletix.Library.BaseUserControl
    Implements Braletix.Reporting.IReport

#Region "Private Variables"

    ''' <summary>
    ''' Created once in the constructor and rebound on every run, so the report that the parent
    ''' shows is always this same object.
    ''' </summary>
    Private mReport As rptTipRunSchedule
    ''' <summary>
    ''' Holds the table from the latest fetch and stays Nothing until GenerateReport gets past the
    ''' data call; the export handler checks it.
    ''' </summary>
    Private mData As DataTable

#End Region

#Region "Public Properties"

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "TipRunSchedule"
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mReport = New rptTipRunSchedule()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub loadDumpSites()
        Try
            ' Only active dump sites are listed, so the combo's EditValue is a DumpSiteID and its
            ' text is the site name.
            Dim mDumpSites As DataTable = Braletix.Library.DAL.DumpSite.SelectAllDumpSite(Braletix.Library.enumDumpSiteOptions.IncludeActive).Tables(0)
            Me.cboDumpSite.Properties.DataSource = mDumpSites
            Me.cboDumpSite.Properties.ValueMember = "DumpSiteID"
            Me.cboDumpSite.Properties.DisplayMember = "DumpSiteName"

        Catch ex As Exception

            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading suppliers.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter, which is why every parent
    ''' call below is guarded.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "IReport Methods"

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

#End Region

    Private Sub GenerateReport()

        Dim parent As ReportsCenter = getParent()

        Try

            ' Taking .Date drops the time part, so the check and the query work on whole days; a
            ' start of today at 15:30 and an end of tomorrow give a one-day span.
            Dim dtFrom As DateTime = dateFrom.DateTime.Date
            Dim dtTo As DateTime = dateTo.DateTime.Date

            Dim bValid As Boolean = True


            'make sure the start date is not after the end date.
            If dtFrom > dtTo Then
                DevExpress.XtraEditors.XtraMessageBox.Show("The start date parameter must be less than or equal to finish date.", "Invalid Date Range", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Zero means no dump site filter; it stays zero when the combo is empty or its value
            ' does not parse as an integer.
            Dim dumpSiteId As Integer = 0

            If Not cboDumpSite.EditValue Is Nothing Then
                Int32.TryParse(cboDumpSite.EditValue.ToString(), dumpSiteId)
            End If

            Dim parameters As String = ""

            If dumpSiteId > 0 Then
                parameters = "Dump Site: " & cboDumpSite.Text
            End If

            ' IIf adds a line break only when text already precedes, so a run with a site gives
            ' "Dump Site: name", then "From: …", then "To  : …", while a run without one starts at
            ' "From:".
            parameters = parameters & IIf(parameters.Length > 0, vbCrLf, "") & String.Format("From: {0:dd/MM/yyyy}", dtFrom)
            parameters = parameters & IIf(parameters.Length > 0, vbCrLf, "") & String.Format("To  : {0:dd/MM/yyyy}", dtTo)

            If Not parent Is Nothing Then
                parent.showWF()
            End If

            mReport.lblParameters.Text = parameters

            ' The dump site id goes through as is, including zero for no filter.
            Dim ds As DataSet = Braletix.Library.DAL.DumpSiteExtended.rptTipRunReport(dumpSiteId, dtFrom, dtTo)

            mData = ds.Tables(0)
            ' This name must match the DataMember set below for the report to bind to the table.
            mData.TableName = "TipRunSchedule"

            mReport.DataSource = mData
            mReport.DataMember = "TipRunSchedule"

            If Not parent Is Nothing Then parent.ShowReport(mReport)

        Catch ex As Exception
            If Not parent Is Nothing Then
                parent.closeWF()
            End If
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Tip Run Schedule report.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not parent Is Nothing Then
                parent.closeWF()
            End If
        End Try
    End Sub

#Region "Control Events"

    Private Sub ctlTipRunSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The defaults give a range from today to tomorrow.
        dateFrom.DateTime = Now()
        dateTo.DateTime = Now().AddDays(1)
        loadDumpSites()
    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' Resets the filters to the same defaults as on load and clears the dump site.
        dateFrom.DateTime = Now()
        dateTo.DateTime = Now().AddDays(1)
        cboDumpSite.EditValue = Nothing
    End Sub

#End Region

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' When no report has been generated yet, the handler runs one first; Export then gets
        ' whatever mData holds after that attempt.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)

    End Sub
End Class
