' Builds a supplier report whose own data comes from supplier rows joined to their type name:
' every supplier when no ID was given, or only the one matching the ID passed to the constructor.
' The dataset is refilled in the report's BeforePrint handler. Each of the two sub-report
' placeholders, just before it prints, gets a newly built sub-report constructed with the number
' read from XrTableCell26's text. The constructors size the header sub-report to its placeholder
' and set the footer text.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Braletix.Library

Public Class rptSupplierReport


    ''' <summary>
    ''' Zero means no filter, so the query then returns every supplier.
    ''' </summary>
    Dim _supplierID As Integer = 0

    Private WithEvents RptSupplierContactsSubReport1 As rptSupplierContactsSubReport

    Private WithEvents RptOperatorMachines1 As rptOperatorMachines

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' CInt rounds the float width to the nearest whole number with banker's rounding, so a
        ' width of 612.5 becomes 612.
        CType(XrSubreport3.ReportSource, rptReportsHeader).PageWidth = CInt(XrSubreport3.WidthF)

        lblReportFooter.Text = GlobalApp.ReportFooterBrandName


    End Sub

    Sub New(ByVal supplierID As Integer)
        ' Chains to the parameterless constructor so designer setup, header width and footer text
        ' are done before the ID is stored.
        Me.New()
        _supplierID = supplierID
    End Sub

    Private Sub InitializeSubReport1(supplierID As Integer)

        RptSupplierContactsSubReport1 = New rptSupplierContactsSubReport(supplierID)
        ' BeginInit and EndInit bracket the assignment so the sub-report completes initialization
        ' only after it is attached to its placeholder.
        CType(RptSupplierContactsSubReport1, System.ComponentModel.ISupportInitialize).BeginInit()
        XrSubreport1.ReportSource = RptSupplierContactsSubReport1

        CType(RptSupplierContactsSubReport1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private Sub InitializeSubReport2(supplierID As Integer)
        RptOperatorMachines1 = New rptOperatorMachines(supplierID)
        CType(RptOperatorMachines1, System.ComponentModel.ISupportInitialize).BeginInit()
        XrSubreport2.ReportSource = RptOperatorMachines1

        CType(RptOperatorMachines1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private Sub rptSupplierReport_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.BeforePrint

        Dim sqlquery As String = String.Empty
        ' For example, New rptSupplierReport(7) adds WHERE Supplier.SupplierID = 7, while New
        ' rptSupplierReport() leaves the WHERE clause out.
        If _supplierID = 0 Then
            sqlquery = String.Format("SELECT  Supplier.*, SupplierType.TypeName " & Environment.NewLine &
                                     " FROM            Supplier INNER JOIN " & Environment.NewLine &
                                     " SupplierType ON Supplier.SupplierTypeID = SupplierType.SupplierTypeID ")

        Else
            sqlquery = String.Format("SELECT  Supplier.*, SupplierType.TypeName " & Environment.NewLine &
                                     " FROM            Supplier INNER JOIN " & Environment.NewLine &
                                     " SupplierType ON Supplier.SupplierTypeID = SupplierType.SupplierTypeID " & Environment.NewLine &
                                     " WHERE         (Supplier.SupplierID = {0})", _supplierID)

        End If

        Dim tableName As String = "DT_SupplierReport"

        ' Clearing first stops a repeated print from adding a second copy of the rows to the
        ' table.
        DS_SupplierReport1.DT_SupplierReport.Rows.Clear()
        SqlHelper.FillDataset(Utils.ConnectionString, CommandType.Text, sqlquery, DS_SupplierReport1,
                              tableName)


    End Sub

    Private Sub XrSubreport1_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XrSubreport1.BeforePrint
        ' An empty cell skips the setup and leaves the placeholder's current source; otherwise
        ' CInt parses the text and throws on text that is not numeric.
        If Not String.IsNullOrEmpty(XrTableCell26.Text) Then InitializeSubReport1(CInt(XrTableCell26.Text))
    End Sub
    Private Sub XrSubreport2_BeforePrint(sender As Object, e As CancelEventArgs) Handles XrSubreport2.BeforePrint
        ' Reads the same cell as the first sub-report, so both sub-reports are built with one ID.
        If Not String.IsNullOrEmpty(XrTableCell26.Text) Then InitializeSubReport2(CInt(XrTableCell26.Text))
    End Sub
End Class
