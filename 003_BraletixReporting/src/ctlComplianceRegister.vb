' Shows a compliance register built from the asset register report layout, filtered by supplier
' type. On load, a checked list is filled with the supplier types from the database and all of
' them are checked. Running the report joins the checked IDs into a comma-separated string,
' fetches the data, binds it to the report and passes the report to the hosting ReportsCenter
' form. The fetched table is kept so that export can reuse it.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Braletix.Library.BO
Imports Braletix.Library.Errors

Public Class ctlComplianceRegister
    Inherits BaseUserControl
    Implements IReport
    Private mReport As rptAssetRegister
    ''' <summary>
    ''' Holds the last fetched table and stays Nothing until the first run, which the export handler
    ''' checks for.
    ''' </summary>
    Private mData As DataTable
    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "ComplianceRegister"
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        mReport = New rptAssetRegister
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub LoadSupplierType()
        Try
            Using ds As DataSet = DAL.SupplierType.SelectAllSupplierType()
                If (ds IsNot Nothing) Then
                    If (ds.Tables.Count > 0) Then
                        For Each dr As DataRow In ds.Tables(0).Rows
                            ' Each item's value is the SupplierTypeID that becomes part of the
                            ' filter string, and its caption is the TypeName.
                            checkedSupplierType.Properties.Items.Add(dr.Item("SupplierTypeID"), dr.Item("TypeName").ToString())
                        Next
                    End If
                End If
            End Using
            checkedSupplierType.CheckAll()
        Catch ex As Exception
            LogError.Write("System error loading supplier type.", "Loading supplier type was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub


    ''' <summary>
    ''' Returns Nothing when the control is not hosted on a ReportsCenter, and every call on the
    ''' host is guarded, so the report still builds but is not shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If (Me.ParentForm IsNot Nothing) Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else

            Return Nothing
        End If

    End Function
    Public Sub RunDefault() Implements IReport.RunDefault
        Me.GenerateReport()
    End Sub
    Private Sub GenerateReport()
        Dim parent As ReportsCenter = Me.getParent()
        Try
            Dim sSupplierIDs As String = String.Empty
            For Each item As CheckedListBoxItem In checkedSupplierType.Properties.GetItems()
                ' Any state other than Unchecked counts as selected. For example, with IDs 3 and 7
                ' checked the loop builds "3,7", and with none checked an empty string is passed
                ' on.
                If item.CheckState <> CheckState.Unchecked AndAlso Not item.Value Is Nothing Then
                    sSupplierIDs &= IIf(sSupplierIDs.Length > 0, ",", "") & item.Value.ToString()
                End If
            Next
            If parent IsNot Nothing Then parent.showWF()
            Dim ds As DataSet = DAL.OperatorPortfolioExtended.rptAssetRegister(sSupplierIDs)
            mData = ds.Tables(0)

            ' The table name matches the DataMember set below, so the report binds to this table.
            mData.TableName = "AssetRegister"
            mReport.DataSource = mData
            mReport.DataMember = "AssetRegister"

            If parent IsNot Nothing Then parent.ShowReport(mReport)
        Catch ex As Exception
            If parent IsNot Nothing Then parent.closeWF()
            Throw ex
        Finally
            ' This closes the wait form after a successful run. On failure, the catch block closes
            ' it before rethrowing.
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub
    Private Sub ctlComplianceRegister_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadSupplierType()
    End Sub

    Private Sub btnLoadReport_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        checkedSupplierType.EditValue = Nothing
    End Sub

    Private Sub SimpleButton2_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton2.Click
        ' Export triggers a report run if none has happened yet.
        If mData Is Nothing Then GenerateReport()
        ReportUtils.Export(mData)
    End Sub
End Class
