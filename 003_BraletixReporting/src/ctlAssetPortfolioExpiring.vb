' A user control that builds an expiring asset portfolio report for a from month and a to month,
' and exposes it through IReport. GenerateReport checks both month/year pairs and turns each into
' the first day of its month. It fetches a DataTable from DAL for that range, binds it to the
' report, and passes the report to the hosting ReportsCenter. Calls to the host are made only when
' one exists. Load fills both month lists and selects the current month and year. Export uses the
' table from the last run.
Imports Braletix.Library
Imports Microsoft.ApplicationBlocks.Data

Public Class ctlAssetPortfolioExpiring
    Implements IReport

    Private mreport As rptAssetPortfolioExpiring
    ''' <summary>
    ''' Holds the table from the last successful run, so export can reuse it without querying again.
    ''' </summary>
    Private mData As DataTable

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mreport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "AssetPortfolioExpiring"
        End Get
    End Property
    Public Sub New()

        InitializeComponent()

        mreport = New rptAssetPortfolioExpiring ' report
    End Sub
    ''' <summary>
    ''' Returns Nothing when there is no parent form or it is not a ReportsCenter, which is why each
    ''' host call below checks for Nothing first.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If

        Return Nothing
    End Function


    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim rc As ReportsCenter = getParent()

        Try
            ' Both ends of the range are whole months. A month text beginning "03" with year text
            ' "2020" gives a date of March 1, 2020.
            Dim fDate, tDate As DateTime
            errorProvider.ClearErrors()
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number comes from the first two characters of the combo text, so
                    ' entries must start with a two-digit month.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        Dim intYear As Integer = CInt(spinYear.Text)
                        Dim intMonth As Integer = CInt(comboMonth.Text.Substring(0, 2))
                        fDate = New DateTime(intYear, intMonth, 1)
                    Else
                        errorProvider.SetError(comboMonth, "System error getting month value.")
                        comboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(comboMonth, "Invalid Month - Please select a month to report on.")
                    comboMonth.Focus()
                    Exit Sub
                End If
            Else
                errorProvider.SetError(spinYear, "Invalid Year Value - Please enter a valid Year value.")
                spinYear.Focus()
                Exit Sub
            End If

            ' The to date goes through the same checks and error messages, set on its own
            ' controls.
            If IsNumeric(spToYear.Text) Then
                If cboToMonth.Text.Length > 0 Then
                    If IsNumeric(cboToMonth.Text.Substring(0, 2)) Then
                        Dim intYear As Integer = CInt(spToYear.Text)
                        Dim intMonth As Integer = CInt(cboToMonth.Text.Substring(0, 2))
                        tDate = New DateTime(intYear, intMonth, 1)
                    Else
                        errorProvider.SetError(cboToMonth, "System error getting month value.")
                        cboToMonth.Focus()
                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(cboToMonth, "Invalid Month - Please select a month to report on.")
                    cboToMonth.Focus()
                    Exit Sub
                End If
            Else
                errorProvider.SetError(spToYear, "Invalid Year Value - Please enter a valid Year value.")
                spToYear.Focus()
                Exit Sub
            End If

            If Not rc Is Nothing Then
                rc.showWF()
            End If

            ' runreport receives the range before any data is bound to the report.
            mreport.runreport(fDate, tDate)

            mData = DAL.OperatorPortfolioExtended.rptAssetPortfolioExpiring(fDate, tDate)
            ' The table name must match the DataMember set below, or the report finds no rows to
            ' bind.
            mData.TableName = "AssetPortfolioExpiring"
            mreport.DataSource = mData
            mreport.DataMember = "AssetPortfolioExpiring"

            If Not rc Is Nothing Then
                rc.ShowReport(mreport)
            End If
        Catch ex As Exception
            If Not rc Is Nothing Then
                rc.closeWF()
            End If
            Throw ex
        Finally
            ' Finally also runs on the validation Exit Sub paths above, so closeWF is called even
            ' when showWF was never reached.
            If Not rc Is Nothing Then
                rc.closeWF()
            End If
        End Try

    End Sub

    Private Sub LoadMonths()
        Call ReportUtils.PopulateMonthCombobox(Me.comboMonth)
        Call ReportUtils.PopulateMonthCombobox(Me.cboToMonth)

        ' This assumes the month list starts with January at index 0, so month 7 selects index 6.
        Me.comboMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spinYear.Text = DateTime.Now.Year.ToString

        Me.cboToMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spToYear.Text = DateTime.Now.Year.ToString

    End Sub

    Private Sub ctlAssetPortfolioExpiring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMonths()
    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Only the from month and year go back to today's values; the to fields keep their current
    ''' values.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.comboMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spinYear.Text = DateTime.Now.Year.ToString

    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' If no report has been run yet, one is generated first so that there is data to export.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub

End Class
