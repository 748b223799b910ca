' A report control that lets the user pick a start month and year, an end month and year, and a
' set of supplier types, then loads expiring supplier portfolio rows into an
' rptSupplierPortfolioExpiring report. On load it fills the supplier type checklist, checks every
' entry, and sets both month pickers to the current month and year. GenerateReport checks the
' inputs in order and marks the first bad control through errorProvider before stopping. It then
' joins the checked type ids into a comma-separated string, queries the data and keeps the table
' in mdata. If the host form is a ReportsCenter, the report is passed to it for display. The
' export button reuses mdata, generating it first only when no report has been loaded yet.
Imports DevExpress.XtraCharts
Imports Braletix.Library.Enums
Imports Braletix.Library.DAL
Imports Braletix.Library.BO
Imports Braletix.Library
Imports Braletix.Library.Errors
Imports Braletix.Library.Logging

Public Class ctlSupplierPortfolioExpiring
    Inherits Braletix.Library.BaseUserControl
    Implements IReport
    ''' <summary>
    ''' Created once in the constructor and reused, with new data and settings, on every run.
    ''' </summary>
    Private mReport As rptSupplierPortfolioExpiring
    ''' <summary>
    ''' Holds the table from the last successful GenerateReport and stays Nothing until then; export
    ''' reads it.
    ''' </summary>
    Private mdata As DataTable
    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return Me.mReport
        End Get
    End Property
    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "SupplierPortfolioExpiring"
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        mReport = New rptSupplierPortfolioExpiring
    End Sub

    Private Sub LoadSupplierType()
        Try

            Using ds As DataSet = SupplierType.SelectAllSupplierType()
                With ds
                    ' If no dataset or no table comes back, the checklist stays empty, so
                    ' GenerateReport will stop with the supplier-type error.
                    If (Not (ds) Is Nothing) AndAlso (ds.Tables.Count > 0) Then
                        For Each eachRow As DataRow In ds.Tables(0).Rows
                            ' Each item's value is the SupplierTypeID and its text is the
                            ' TypeName; GenerateReport later joins the values into the id filter.
                            Me.cboSupplierType.Properties.Items.Add( _
                                eachRow.Item("SupplierTypeID"), eachRow.Item("TypeName").ToString())
                        Next
                    End If
                End With
            End Using
            Me.cboSupplierType.CheckAll()
        Catch ex As Exception
            LogError.Write("System error loading supplier type.", "Loading supplier type was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing when there is no parent form or the form is not a ReportsCenter; every use
    ''' of parent checks for this, so the report is then built but not shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function
    Public Sub RunDefault() Implements IReport.RunDefault
        Me.GenerateReport()
    End Sub
    Private Sub GenerateReport()
        Dim parent As ReportsCenter = getParent()
        Try
            Dim fromDate As Date
            Dim toDate As Date

            If (IsNumeric(spinYear.Text)) Then
                If (comboMonth.Text.Length > 0) Then
                    ' The first two characters of the combo text are read as the month number, so
                    ' text starting with "03" gives month 3.
                    If (IsNumeric(Me.comboMonth.Text.Substring(0, 2))) Then
                        Dim iYear As Integer = CInt(Me.spinYear.Text)
                        Dim iMonth As Integer = CInt(Me.comboMonth.Text.Substring(0, 2))
                        ' The range start is always the first day of the chosen month.
                        fromDate = New Date(iYear, iMonth, 1)

                    Else
                        Me.errorProvider.SetError(Me.comboMonth, "System error getting month value.")
                        Me.comboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    Me.errorProvider.SetError(Me.comboMonth, "Invalid Month - Please select a month to report on.")
                    Me.comboMonth.Focus()
                    Exit Sub
                End If
            Else

                Me.errorProvider.SetError(Me.spinYear, "Invalid Year Value - Please enter a valid Year value.")
                Me.spinYear.Focus()
                Exit Sub
            End If
            ' The end month and year are checked the same way and also resolve to the first day of
            ' their month.
            If (IsNumeric(spToYear.Text)) Then
                If (cboToMonth.Text.Length > 0) Then
                    If (IsNumeric(Me.cboToMonth.Text.Substring(0, 2))) Then
                        Dim iYear As Integer = CInt(Me.spToYear.Text)
                        Dim iMonth As Integer = CInt(Me.cboToMonth.Text.Substring(0, 2))
                        toDate = New Date(iYear, iMonth, 1)

                    Else
                        Me.errorProvider.SetError(Me.cboToMonth, "System error getting month value.")
                        Me.cboToMonth.Focus()
                        Exit Sub
                    End If
                Else
                    Me.errorProvider.SetError(Me.cboToMonth, "Invalid Month - Please select a month to report on.")
                    Me.cboToMonth.Focus()
                    Exit Sub
                End If
            Else

                Me.errorProvider.SetError(Me.spToYear, "Invalid Year Value - Please enter a valid Year value.")
                Me.spToYear.Focus()
                Exit Sub
            End If

            Dim sIds As String = String.Empty
            Dim sNames As String = String.Empty
            Dim iItems As Integer = 0
            For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In Me.cboSupplierType.Properties.GetItems()
                ' Any state other than Unchecked counts, and items with no value are skipped; for
                ' example, checked values 2 and 5 give sIds "2,5" and iItems 2.
                If (Not (item.CheckState = CheckState.Unchecked) AndAlso Not (item.Value Is Nothing)) Then
                    sIds = sIds & IIf(sIds.Length > 0, ",", "") & item.Value.ToString()
                    sNames = sNames & IIf(sNames.Length > 0, ",", "") & item.Description
                    iItems += 1
                End If
            Next
            If (iItems = 0) Then
                Me.errorProvider.SetError(Me.cboSupplierType, "Please select supplier types to view report")
                Me.cboSupplierType.Focus()
                Exit Sub
            End If
            ' Earlier error marks are cleared only once every input has passed.
            Me.errorProvider.ClearErrors()
            If (Not (parent Is Nothing)) Then
                ' The wait form shown here is closed by the Finally block whether the query
                ' succeeds or throws.
                parent.showWF()
            End If

            Dim ds As DataSet = OperatorPortfolioExtended.rpt_SupplierPortfolioExpiring(fromDate, toDate, sIds)
            ' Only the first table of the result is used.
            Me.mdata = ds.Tables(0)
            ' The table name must match the DataMember set below so the report binds to this
            ' table.
            Me.mdata.TableName = "SupplierPortfolioExpiring"

            ' The date range goes to the report before the data source is attached.
            Me.mReport.runreport(fromDate, toDate)
            Me.mReport.DataSource = Me.mdata
            Me.mReport.DataMember = "SupplierPortfolioExpiring"
            If (Not (parent Is Nothing)) Then parent.ShowReport(Me.mReport)
        Catch ex As Exception
            If (Not (parent Is Nothing)) Then
                parent.closeWF()
            End If
            Throw ex
        Finally
            If (Not (parent Is Nothing)) Then
                parent.closeWF()
            End If

        End Try
    End Sub
    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(Me.comboMonth)
        ReportUtils.PopulateMonthCombobox(Me.cboToMonth)
        ' Month 1 maps to index 0, so the combo is taken to list months in calendar order starting
        ' at January.
        Me.comboMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spinYear.Text = DateTime.Now.Year.ToString()
        Me.cboToMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spToYear.Text = DateTime.Now.Year.ToString()

    End Sub


    Private Sub ctlSupplierPortfolioExpiring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadSupplierType()
        Me.LoadMonths()

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        Me.GenerateReport()
    End Sub

    ''' <summary>
    ''' Resets the supplier types and the end month and year only; the start month and year keep
    ''' their current values.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.cboSupplierType.CheckAll()
        Me.cboToMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spToYear.Text = DateTime.Now.Year.ToString()
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Export gets whatever mdata holds, which may be a table from an earlier run with
        ' different filters.
        If Me.mdata Is Nothing Then
            Me.GenerateReport()
        End If
        ReportUtils.Export(Me.mdata)
    End Sub

    Private Sub cboSupplierType_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSupplierType.EditValueChanged
        ' Clears the supplier-type error mark as soon as the checked set changes, so a mark set by
        ' GenerateReport does not linger.
        Me.errorProvider.SetError(Me.cboSupplierType, "", DevExpress.XtraEditors.DXErrorProvider.ErrorType.None)
    End Sub
End Class
