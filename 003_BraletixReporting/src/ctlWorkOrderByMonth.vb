' Lets the user pick a month and year, loads that month's work order booking rows, binds them to a
' report and hands the report to the parent reports window for display. The report object is
' created once in the constructor and reused, while each successful run replaces the table held in
' mData, which the export button also uses. On load, the month combo and year spinner default to
' the current month. A bad month or year is flagged with the error provider and ends the run
' before any data is loaded.
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class ctlWorkOrderByMonth
  Inherits Library.BaseUserControl
  Implements IReport

  ' Variables...
  Private mData As DataTable
  Private mReport As rptWorkOrderByMonth

  '''''''''''''''''''''''''''''''''''''''''''''''''
  ' IReport
  ''''''''''''''''''''''''''''''''''''''''''''''''
#Region "IReport"

  ' ReadOnly Properties...
  ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
    Get
      Return mReport
    End Get
  End Property

  ReadOnly Property reportId As String Implements IReport.reportId
    Get
      Return "WorkOrderByMonthReport"
    End Get
  End Property

#End Region


  ' Public Methods...
#Region "Public Methods..."

  ' Methods...
  Public Sub New()
    InitializeComponent()

    ' Create intstance of report...
    mReport = New rptWorkOrderByMonth()

  End Sub

#End Region


  ' Private Methods...
#Region "Private Methods..."

  Private Function getParent() As ReportsCenter
    ' TryCast gives Nothing when the control sits on some other form type, so callers check the
    ' result before using the wait form or viewer.
    If Me.ParentForm IsNot Nothing Then Return TryCast(Me.ParentForm, Reporting.ReportsCenter)
    Return Nothing
  End Function

#End Region


#Region "Methods..."

  ''' <summary>
  ''' Runs with whatever month and year the controls currently hold, which after load is the current
  ''' month.
  ''' </summary>
  Public Sub RunDefault() Implements IReport.RunDefault

    GenerateReport()

  End Sub

  Private Sub GenerateReport()
    ' Set parent...
    Dim pParent As ReportsCenter = getParent()

    Try

      ' Clear error provider...
      Me.errorProvider.ClearErrors()

      ' Load data...
      Dim pPeriod As Date
      If IsNumeric(Me.spinYear.Text) Then
        If Me.comboMonth.Text.Length > 0 Then
          ' The first two characters of the combo text are read as the month number, e.g. "03"
          ' gives month 3 and a period of 1 March of the spinner year.
          If IsNumeric(Me.comboMonth.Text.Substring(0, 2)) Then
            Dim pYear As Integer = CInt(Me.spinYear.Text)
            Dim pMonth As Integer = CInt(Me.comboMonth.Text.Substring(0, 2))
            ' The period is always the first day of the month, and it is the only value the data
            ' call receives.
            pPeriod = New Date(pYear, pMonth, 1)
          Else
            ' Invalid month value...
            Me.errorProvider.SetError(Me.comboMonth, "System error getting month value.")
            Me.comboMonth.Focus()
            Exit Sub
          End If
        Else
          ' Invalid month...
          Me.errorProvider.SetError(Me.comboMonth, "Invalid Month - Please select a month to report on.")
          Me.comboMonth.Focus()
          Exit Sub
        End If
      Else
        ' Invalid year...
        Me.errorProvider.SetError(Me.spinYear, "Invalid Year Value - Please enter a valid Year value.")
        Me.spinYear.Focus()
        Exit Sub
      End If

      ' Set wait form...
      If pParent IsNot Nothing Then pParent.showWF()

      ' Load data...
      mData = BookingExtended.SelectAll_ByMonth_ForWorkOrderReport(pPeriod)

      ' bind report
      mReport.DataSource = mData

      ' Show report...
      If pParent IsNot Nothing Then pParent.ShowReport(mReport)

    Catch ex As Exception
      ' Close wait form...
      If pParent IsNot Nothing Then pParent.closeWF()

      ' Show error...
      LogError.Write("System error loading work order report.", "Loading work order report - operation was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, HandledExceptionManager.UserErrorDefaultButton.Default)
    Finally
      ' Close wait form...
      If pParent IsNot Nothing Then pParent.closeWF()

    End Try

  End Sub

  Private Sub LoadMonths()
    ReportUtils.PopulateMonthCombobox(Me.comboMonth)
    ' SelectedIndex is zero-based, so in March Now.Month is 3 and index 2 is selected.
    Me.comboMonth.SelectedIndex = Now.Month - 1
    Me.spinYear.Text = Now.Year.ToString()
  End Sub

#End Region


  ' Events and Handlers...
#Region "Events and Handlers..."

  Private Sub ctlWorkOrderByMonth_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    LoadMonths()
  End Sub

  Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
    GenerateReport()
  End Sub

  Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
    ' Resets the selections to the current month and year without rerunning the report.
    Me.comboMonth.SelectedIndex = Now.Month - 1
    Me.spinYear.Text = Now.Year.ToString()
  End Sub

  Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
    ' Only the first export triggers a load from the current selections; later exports reuse the
    ' last loaded table even if the selections changed.
    If mData Is Nothing Then GenerateReport()
    ReportUtils.Export(mData)
  End Sub

#End Region

End Class
