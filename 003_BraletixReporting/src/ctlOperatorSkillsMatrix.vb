' Builds the operator skills matrix report, optionally filtered by supplier, and exports its data.
' GenerateReport turns the supplier choice into an ID list, fetches the operator rows, binds them
' to mReport and hands the report to the hosting ReportsCenter. mData keeps the last fetched table
' so that export can reuse it.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.DAL
Imports Braletix.Library
Imports System.Drawing.Printing

Public Class ctlOperatorSkillsMatrix
    Inherits BaseUserControl
    Implements IReport

#Region " Privates "

    Private mReport As rptOperatorSkillsMatrix
    Private mData As DataTable
#End Region

#Region " Properties "

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "OperatorSkillsMatrixReport"
        End Get
    End Property

#End Region


#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mReport = New rptOperatorSkillsMatrix()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns Nothing when the control is not hosted on a ReportsCenter form, so every caller
    ''' checks for Nothing before using it.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If (Not Me.ParentForm Is Nothing) Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Private Function getSelectedSupplierIDs() As String

        ' Option 0 means no supplier filter, so the checked items are ignored even if some are
        ' still ticked.
        If rgSuppliers.SelectedIndex = 0 Then
            Return String.Empty
        End If

        Dim result As String = ""
        Dim item As Integer
        For Each item In cboSupplier.Properties.GetItems.GetCheckedValues
            ' Joins the checked supplier IDs with commas, so checked IDs 3 and 7 give "3,7". If
            ' nothing is checked, the result stays empty.
            result = result & IIf(result <> "", ",", "") & item
        Next item

        Return result
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim oParent As ReportsCenter = getParent()

        Try

            Dim supplierIDs As String = getSelectedSupplierIDs()

            If oParent IsNot Nothing Then oParent.showWF()

            mData = OperatorPortfolioExtended.SelectOperatorsPortfolioBySupplierIDs(supplierIDs)
            ' The table name is set here so that DataMember below matches the bound table.
            mData.TableName = "DT_Operators"

            mReport.DataSource = mData
            mReport.DataMember = mData.TableName

            If oParent IsNot Nothing Then oParent.ShowReport(mReport)
        Catch ex As Exception
            ' The wait form is closed before the exception is rethrown, and the Finally block
            ' closes it again on every path.
            If (oParent IsNot Nothing) Then oParent.closeWF()

            Throw ex
        Finally
            If (oParent IsNot Nothing) Then oParent.closeWF()
        End Try


    End Sub

#End Region

#Region " Events "

    Private Sub ctlOperatorSkillsMatrix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(cboSupplier)
        ' The filter starts cleared and the supplier list stays disabled until a supplier option
        ' is chosen.
        cboSupplier.EditValue = Nothing
        rgSuppliers.SelectedIndex = 0
        cboSupplier.Enabled = False
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub rgSuppliers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgSuppliers.SelectedIndexChanged
        If rgSuppliers.SelectedIndex = 0 Then  'None
            cboSupplier.Enabled = False
        Else
            cboSupplier.Enabled = True
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        cboSupplier.EditValue = Nothing
        ' Setting index 0 raises SelectedIndexChanged when the index actually changes, which
        ' disables the supplier list.
        rgSuppliers.SelectedIndex = 0
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' If no report has been generated yet, one is built first so that there is data to export.
        If mData Is Nothing Then
            GenerateReport()
        End If

        ReportUtils.Export(mData)
    End Sub

#End Region


End Class
