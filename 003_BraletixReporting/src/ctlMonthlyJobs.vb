' A user control that collects a year, a month, a set of checked summary options and a top count,
' then builds a monthly jobs report and hands it to the parent reports window. When constructed,
' it loads the summary options into the summary grid by calling the rptMonthlyJobReport stored
' procedure in "summaryOptions" mode. On load, it fills the month list and defaults the month and
' year to today. A run, from the button or RunDefault, validates the inputs and flags the first
' bad field with an error. Otherwise it builds a new report, showing a wait form around the work
' when the control is hosted in ReportsCenter.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Public Class ctlMonthlyJobs
	Inherits Braletix.Library.BaseUserControl
	Implements IReport

  ''' <summary>
  ''' The constructor sets this to an unparameterised report, so report returns an object before the
  ''' first run; each successful run replaces it.
  ''' </summary>
  Private mReport As rptMontlyJobsReport

	Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
		Get
			Return mReport
		End Get
	End Property

	Public ReadOnly Property reportId() As String Implements IReport.reportId
		Get
			Return "MontlyJobsReport"
		End Get
  End Property

  Public Sub New()
    InitializeComponent()
    mReport = New rptMontlyJobsReport
    ' populates the summary options
    Me.BindSummary()
  End Sub

	''' <summary>
	''' Returns Nothing when the control has no parent form or the form is not a ReportsCenter;
	''' GetData then skips the wait form and the display.
	''' </summary>
	Private Function getParent() As Reporting.ReportsCenter
		If Me.ParentForm IsNot Nothing Then
			Return TryCast(Me.ParentForm, Reporting.ReportsCenter)
		Else
			Return Nothing
		End If
  End Function

  Public Sub RunDefault() Implements IReport.runDefault
    GetData()
  End Sub

  Private Sub BindSummary()
    Try
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = "summaryOptions"
      ' The first result table becomes the grid's data source; getSelectedSummaries later reads
      ' its chk and id columns back from it.
      Dim ds As DataSet = SqlHelper.ExecuteDataset(Library.Utils.ConnectionString, CommandType.StoredProcedure, "rptMonthlyJobReport", params)
      Me.griSummary.DataSource = ds.Tables(0)
    Catch ex As Exception

    End Try
  End Sub

  Private Function getSelectedSummaries() As String
    Dim dt As DataTable = CType(Me.griSummary.DataSource, DataTable)
    If dt Is Nothing Then
      Return ""
    End If
    ' For example, checked rows with id 3 and 7 give "3,7"; no checked rows give an empty string.
    Dim sel() As DataRow = dt.Select("chk=1")
    Dim res As String = ""
    For Each row As DataRow In sel
      res &= IIf(res.Length > 0, ",", "") & row.Item("id").ToString
    Next
    Return res
  End Function

  Private Sub GetData()
    Dim app As ReportsCenter = Me.getParent()
    Try
      errorProvider.ClearErrors()
      ' setup params
      If IsNumeric(Me.spinYear.Text) Then
        If Me.comboMonth.Text.Length > 0 Then
          ' The month text must begin with a two-digit number, e.g. "03 - March" gives month 3.
          If IsNumeric(Me.comboMonth.Text.Substring(0, 2)) Then
            Dim sumList As String = Me.getSelectedSummaries
            Dim tYear As Integer = Me.spinYear.Text
            Dim tMonth As Integer = CInt(Me.comboMonth.Text.Substring(0, 2))
            If app IsNot Nothing Then
              app.showWF()
            End If
            mReport = New rptMontlyJobsReport(CShort(tYear), CShort(tMonth), sumList, Convert.ToInt32(spTop.Value))
            If app IsNot Nothing Then
              app.ShowReport(mReport)
            End If
          Else
            errorProvider.SetError(Me.comboMonth, "System error getting month value.")
            Me.comboMonth.Focus()
            Exit Sub
          End If
        Else
          errorProvider.SetError(Me.comboMonth, "Invalid Month - Please select a month to report on.")
          Me.comboMonth.Focus()
          Exit Sub
        End If
      Else
        errorProvider.SetError(Me.spinYear, "Invalid Year Value - Please enter a valid Year value.")
        Me.spinYear.Focus()
        Exit Sub
      End If
    Catch ex As Exception
      If app IsNot Nothing Then
        app.closeWF()
      End If
      Throw ex
    Finally
      ' The Finally block runs on every exit, including the validation Exit Sub paths, so the wait
      ' form is closed however the run ends.
      If app IsNot Nothing Then
        app.closeWF()
      End If
    End Try
  End Sub

  Private Sub LoadMonths()
    ReportUtils.PopulateMonthCombobox(Me.comboMonth)
    ' SelectedIndex is zero-based, so the current month 1 selects index 0.
    Me.comboMonth.SelectedIndex = Now.Month - 1
    Me.spinYear.Text = Now.Year.ToString
  End Sub

  Private Sub ctlMonthlyJobs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    LoadMonths()
  End Sub

  Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
    Me.GetData()
  End Sub

  Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
    Me.comboMonth.SelectedIndex = Now.Month - 1
    Me.spinYear.Text = Now.Year.ToString
  End Sub

  Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click

  End Sub

  Private Sub RepositoryItemCheckEdit1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemCheckEdit1.CheckedChanged
    ' Posts the checkbox value to its data row at once, so a run straight after a click sees the
    ' new chk value.
    Me.viewSummaries.PostEditor()
  End Sub
End Class
