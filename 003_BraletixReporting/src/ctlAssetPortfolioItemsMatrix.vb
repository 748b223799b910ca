' A report control that builds supplier and asset-type filters from two checked combo boxes,
' fetches a three-table dataset for them and hands it to its report for display. RunDefault and
' the load button both go through GenerateReport, which joins each box's checked values into a
' comma-separated string before the data call. When the control sits on a ReportsCenter form, that
' form's showWF is called before the fetch, ShowReport gets the finished report, and closeWF runs
' whether or not generation fails. Load fills both boxes and applies the default selection, which
' reset restores.
Imports System.ComponentModel
Imports Braletix.Library
Public Class ctlAssetPortfolioItemsMatrix
    Inherits BaseUserControl
    Implements IReport

    Dim mReport As rptAssetPortfolioItemsMatrix

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return Me.mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "AssetPortfolioMatrix"
        End Get

    End Property

    Public Sub New()
        InitializeComponent() 'This call is required by the Windows Form Designer.
        mReport = New rptAssetPortfolioItemsMatrix()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or the form is not a ReportsCenter;
    ''' every parent call checks for this, so the report is still built but is not shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()

        Dim parent As ReportsCenter = getParent()

        Try

            Dim supplierIds As String = String.Empty
            Dim assetTypes As String = String.Empty

            'Get the selected suppliers 
            'Get all the selected suppliers for this item
            For Each Item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboSupplier.Properties.GetItems()
                ' Only Unchecked items are skipped, so an item in any other check state is
                ' included.
                If Item.CheckState = CheckState.Unchecked Then
                    Continue For
                End If

                If Item.Value Is Nothing Then Continue For
                ' The comma goes only between values, e.g. checked values 3, 7 and 12 give
                ' "3,7,12"; with nothing checked an empty string is passed on.
                supplierIds &= String.Concat(If(supplierIds.Length > 0, ",", ""), Item.Value.ToString())
            Next

            'Get the selected asset types
            For Each Item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboAssetTypes.Properties.GetItems()
                'If item is not checked then continue on to the next item
                If Item.CheckState = CheckState.Unchecked Then
                    Continue For
                End If

                'If item doesn't have a value then continue on to the next item
                If Item.Value Is Nothing Then Continue For

                assetTypes &= String.Concat(If(assetTypes.Length > 0, ",", ""), Item.Value.ToString())
            Next

            If Not parent Is Nothing Then
                parent.showWF()
            End If

            Dim ds As DataSet = Braletix.Library.DAL.SupplierMachineConfigExtended.rptAssetPortfolioItemsMatrix(supplierIds, assetTypes)

            ' Tables are renamed by position, so the call must return at least three tables in
            ' this order.
            ds.Tables(0).TableName = "AssetPortfolioMatrix"
            ds.Tables(1).TableName = "PortfolioType"
            ds.Tables(2).TableName = "Compliance"

            mReport.runreport(ds)

            If Not parent Is Nothing Then
                parent.ShowReport(mReport)
            End If

        Catch ex As Exception
            If Not parent Is Nothing Then
                parent.closeWF()
            End If

            Throw ex
        Finally
            If Not parent Is Nothing Then
                parent.closeWF()
            End If
        End Try
    End Sub

    Private Sub ctlAssetPortfolioItemsMatrix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ReportUtils.populateSupplierCombox(Me.cboSupplier)
        ReportUtils.populateAssetTypesCombox(Me.cboAssetTypes)

        'Select the default of all items from the checked combo boxes

        Me.cboSupplier.SetEditValue(String.Empty)
        Me.cboAssetTypes.CheckAll()

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub


    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        ' Restores the same defaults as Load without regenerating the report.
        Me.cboSupplier.SetEditValue(String.Empty)
        Me.cboAssetTypes.CheckAll()

    End Sub
End Class
