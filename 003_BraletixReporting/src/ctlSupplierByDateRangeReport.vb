' Hosts a supplier-by-date-range report and, at construction, creates either a fleet report or a
' general report depending on GlobalApp.Settings.IsFleet, so only one of the two fields is ever
' set. On load it fills the supplier type checklist from SupplierType.SelectAllSupplierType and
' sets the range to run from now until one day later. GenerateReport runs from the load button or
' RunDefault: it reads the dates, the radio groups and the checked supplier types, runs whichever
' report exists and passes it to the parent ReportsCenter form for display. The fleet report gets
' every filter, while the general report gets only the two dates.
Imports Braletix.Library
Imports System.Linq
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.DAL
Imports Braletix.Library.Reports
Imports Braletix.Library.Errors

Public Class ctlSupplierByDateRangeReport
    Implements IReport
    Dim mReportFleet As rptSupplierByDateRangeReport
    Dim mReportGeneral As rptSupplierByDateRangeReport_General

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            ' Returns whichever report the constructor created, because the other field stays
            ' Nothing.
            If mReportFleet IsNot Nothing Then Return mReportFleet Else Return mReportGeneral
        End Get
    End Property


    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "SupplierByDateRangeReport"
        End Get
    End Property


    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Exactly one report instance is made here, and GenerateReport and the report property
        ' both choose the one that is not Nothing.
        If GlobalApp.Settings.IsFleet Then
            mReportFleet = New rptSupplierByDateRangeReport
        Else
            mReportGeneral = New rptSupplierByDateRangeReport_General
        End If


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub LoadSupplierType()
        Try
            ' Each row's SupplierTypeID becomes the item value and its TypeName the shown text. If
            ' an exception occurs, it is logged, and any items added before it stay in the list.
            Using dsSupplierType As DataSet = SupplierType.SelectAllSupplierType()
                If dsSupplierType IsNot Nothing AndAlso dsSupplierType.Tables.Count > 0 Then
                    For Each row As DataRow In dsSupplierType.Tables(0).Rows
                        cboSupplierType.Properties.Items.Add(row("SupplierTypeID"), row("TypeName").ToString)
                    Next
                End If
            End Using
        Catch ex As Exception
            LogError.Write("System error loading supplier type.", _
                           "Loading supplier type was interrupted due to a system error.", _
                           "Please check the error below and try again.", _
                           ex, MessageBoxButtons.OK, MessageBoxIcon.Error, _
                           HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter form, and callers then
    ''' skip the wait form and display steps but still run the report.
    ''' </summary>
    Private Function getParent() As Reporting.ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, Reporting.ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim dateStart As DateTime
        Dim dateEnd As DateTime
        Dim showMachine As Boolean
        Dim visibility As Integer

        Dim parent As ReportsCenter = getParent()
        Dim strSupplierType As String
        Dim strSupplierTypeID As String

        Try
            ' Date drops the time of day, so the default start of now and end of now plus one day
            ' become two consecutive midnights.
            dateStart = dateFrom.DateTime.Date
            dateEnd = dateTo.DateTime.Date
            showMachine = True
            visibility = rgVisibility.SelectedIndex

            ' Equal dates are accepted, and only a start later than the end stops here.
            If dateStart > dateEnd Then
                XtraMessageBox.Show("The start date parameter must be less than or equal to finish date.", "Invalid Date Range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If rgAvailability.SelectedIndex = 0 Then
                showMachine = True
            Else
                showMachine = False
            End If

            strSupplierType = String.Empty
            strSupplierTypeID = String.Empty
            Dim cItem As CheckedListBoxItem

            ' Any state other than Unchecked counts as selected. With values 3 and 7 checked,
            ' strSupplierType becomes "3,7" and strSupplierTypeID holds their descriptions in the
            ' same order.
            For Each cItem In cboSupplierType.Properties.GetItems
                If cItem.CheckState <> CheckState.Unchecked Then
                    If cItem.Value IsNot Nothing Then
                        strSupplierType &= IIf(strSupplierType.Length > 0, ",", "") & cItem.Value.ToString()
                        strSupplierTypeID &= IIf(strSupplierTypeID.Length > 0, ",", "") & cItem.Description
                    End If
                End If
            Next

            If parent IsNot Nothing Then parent.showWF()

            ' The general report ignores the supplier type, availability and visibility
            ' selections.
            If Not mReportFleet Is Nothing Then
                mReportFleet.runreport(dateStart, dateEnd, strSupplierType, strSupplierTypeID, showMachine, visibility)
                If parent IsNot Nothing Then parent.ShowReport(mReportFleet)
            Else
                mReportGeneral.runreport(dateStart, dateEnd)
                If parent IsNot Nothing Then parent.ShowReport(mReportGeneral)
            End If

        Catch ex As Exception
            If parent IsNot Nothing Then parent.closeWF()
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            XtraMessageBox.Show("System error loading supplier availability report.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally runs on every way out of the Try, including the early exit after the date
            ' check.
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub

    Private Sub ctlSupplierByDateRangeReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dateFrom.DateTime = Now
        dateTo.DateTime = Now.AddDays(1)

        LoadSupplierType()
    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Restores the same defaults the load handler sets and clears the supplier type selection,
    ''' without running the report.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        dateFrom.DateTime = Now
        dateTo.DateTime = Now.AddDays(1)
        cboSupplierType.EditValue = Nothing
        rgAvailability.SelectedIndex = 0
        rgVisibility.SelectedIndex = 0
    End Sub
End Class
