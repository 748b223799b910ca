' Lets the user pick a start and an end month and year, then builds the expiring customer
' portfolio report and hands it to the hosting reports form. GenerateReport turns each month/year
' pair into the first day of that month. It passes both dates to the report, fetches the matching
' table from the data layer and binds that table as the report's data. On load, both month combos
' are filled and all four inputs default to the current month. Export reuses the last fetched
' table. Without a ReportsCenter parent, the report is built but not shown.
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports DevExpress.XtraReports.UI
Public Class ctlCustomerPortfolioExpiring
    Inherits Braletix.Library.BaseUserControl
    Implements IReport
#Region "attributes"
    Private mReport As rptCustomerPortfolioExpiring
    ''' <summary>
    ''' Holds the table from the most recent generate; it stays Nothing until a generate gets past
    ''' validation and the query.
    ''' </summary>
    Private mData As DataTable

#End Region
#Region "properties"
    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property
    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "CustomerPortfolioExpiring"
        End Get
    End Property
#End Region
#Region "methods"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A single report instance is created here and reused, rebound on every generate.
        mReport = New rptCustomerPortfolioExpiring
    End Sub
    ''' <summary>
    ''' Returns Nothing when the control is not hosted or its form is not a ReportsCenter, so
    ''' callers check for Nothing before touching the wait form or display.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm Is Nothing Then
            Return Nothing
        End If
        Return TryCast(Me.ParentForm, ReportsCenter)
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim parentForm As ReportsCenter = getParent()
        Try
            errorProvider.ClearErrors()
            Dim fromDate As Date
            Dim toDate As Date
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number is read from the first two characters of the combo text, so
                    ' an entry such as "03 March" yields 3.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        Dim currentyear As Integer = CInt(spinYear.Text)
                        Dim currentMonth As Integer = CInt(comboMonth.Text.Substring(0, 2))
                        ' Day is fixed at 1, so the range is expressed in whole months; a month
                        ' outside 1 to 12 makes this constructor throw, which goes to the Catch
                        ' below.
                        fromDate = New Date(currentyear, currentMonth, 1)
                    Else
                        errorProvider.SetError(comboMonth, "System error getting month value.")
                        comboMonth.Focus()
                        Return
                    End If
                Else
                    errorProvider.SetError(comboMonth, "Invalid Month - Please select a month to report on.")
                    comboMonth.Focus()
                    Return
                End If
            Else
                errorProvider.SetError(spinYear, "Invalid Year Value - Please enter a valid Year value.")
                spinYear.Focus()
                Return
            End If
            If IsNumeric(spToYear.Text) Then
                If cboToMonth.Text.Length > 0 Then
                    If IsNumeric(cboToMonth.Text.Substring(0, 2)) Then
                        Dim currentyear As Integer = CInt(spToYear.Text)
                        Dim currentMonth As Integer = CInt(cboToMonth.Text.Substring(0, 2))
                        toDate = New Date(currentyear, currentMonth, 1)
                    Else
                        errorProvider.SetError(cboToMonth, "System error getting month value.")
                        cboToMonth.Focus()
                        Return
                    End If
                Else
                    errorProvider.SetError(cboToMonth, "Invalid Month - Please select a month to report on.")
                    cboToMonth.Focus()
                    Return
                End If
            Else
                errorProvider.SetError(spToYear, "Invalid Year Value - Please enter a valid Year value.")
                spToYear.Focus()
                Return
            End If
            ' The wait form is shown only after both dates pass validation.
            If Not parentForm Is Nothing Then parentForm.showWF()
            mReport.runreport(fromDate, toDate)
            mData = OperatorPortfolioExtended.rpt_CustomerPortfolioExpiring(fromDate, toDate)
            ' The table is named here so that DataMember below matches it.
            mData.TableName = "SupplierPortfolioExpiring"
            mReport.DataSource = mData
            mReport.DataMember = mData.TableName
            If Not parentForm Is Nothing Then parentForm.ShowReport(mReport)

        Catch ex As Exception
            ' Closes the wait form before the exception leaves the method; Finally also runs on
            ' this path.
            If Not parentForm Is Nothing Then parentForm.closeWF()
            Throw ex
        Finally
            If Not parentForm Is Nothing Then parentForm.closeWF()
        End Try
    End Sub
    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(comboMonth)
        ReportUtils.PopulateMonthCombobox(cboToMonth)
        ' Assumes the combo lists January at index 0, so in July this selects index 6.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
        cboToMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString
    End Sub
#End Region
#Region "event handlers"

    Private Sub ctlCustomerPortfolioExpiring_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadMonths()
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Restores the same current-month defaults that LoadMonths sets.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
        cboToMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Export uses whatever table the last generate produced; it regenerates only when nothing
        ' has been loaded yet, not when the inputs have since changed.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub

#End Region
End Class
