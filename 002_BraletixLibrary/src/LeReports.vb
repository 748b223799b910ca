''' <summary>
''' The report data set: one table per report, named as the reports' DataMember. The reports of the
''' library and of the Reports Centre bind to it in the designer; at run time their callers hand
''' them the data. Tables other than TipRunSchedule carry no columns of their own: the data they
''' are given brings its columns.
''' </summary>
Partial Public Class LeReports
    ''' <summary>
    ''' Each field is typed to the table class of the same name below. Apart from
    ''' tableTipRunSchedule, these types expose no typed columns, so code using them reaches columns
    ''' through the DataTable's own Columns collection.
    ''' </summary>
    Private tableTipRunSchedule As TipRunScheduleDataTable
    Private tableMonthlyCartage As MonthlyCartageDataTable
    Private tableSupplierReconciliationReport As SupplierReconciliationReportDataTable
    Private tableSupplierPortfolioExpiring As SupplierPortfolioExpiringDataTable
    Private tableMonthlyAssetUtilisation As MonthlyAssetUtilisationDataTable
    Private tableJobCostReport As JobCostReportDataTable
    Private tableJobAllocatedWithExpiredItem As JobAllocatedWithExpiredItemDataTable
    Private tableOperatorMatrixFull As OperatorMatrixFullDataTable
    Private tableBooking As BookingDataTable
    Private tablePreStartsCompleted As PreStartsCompletedDataTable
    Private tableAssetPortfolioExpire As AssetPortfolioExpireDataTable
    Private tableExpiringRental As ExpiringRentalDataTable
    Private tableJobConfirmation As JobConfirmationDataTable
    Private tablePackingSlip As PackingSlipDataTable
    Private tablePOOrderItems As POOrderItemsDataTable
    Private tableAssetRegister As AssetRegisterDataTable
    Private tableTrainingComplianceRegister As TrainingComplianceRegisterDataTable
    Private tableJobDeclined As JobDeclinedDataTable
    Private tableOffhireInspection As OffhireInspectionDataTable
    Private tableExpenditure As ExpenditureDataTable
    Private tableTotalHires As TotalHiresDataTable
    Private tableCredit As CreditDataTable
    Private tableInvoiceStatement As InvoiceStatementDataTable
    Private tableOnHire As OnHireDataTable
    Private tableCraneSetup As CraneSetupDataTable
    Private tableAssetPortfolioMatrix As AssetPortfolioMatrixDataTable
    Private tableOPWorkedHours As OPWorkedHoursDataTable
    Private tableProcessDocket As ProcessDocketDataTable
    Private tablePriceList As PriceListDataTable
    Private tableFiscalYearByAsset As FiscalYearByAssetDataTable

    ''' <summary>
    ''' InitClass runs first and the five extra tables are added after it. Every addition sits
    ''' between BeginInit and EndInit, so the DataSet finishes initialising only once all tables are
    ''' present.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' The tables of the library's own reports, which the designed set does not hold.
        For Each name As String In {"AssetQRCode", "EquipmentQR", "OperatorQRCode", "webDocket", "TruckQuote"}
            ' Table names must be unique within one namespace of a DataSet. A name that InitClass
            ' already added raises DuplicateNameException here and fails the constructor. Each
            ' ReportDataTable added here starts with no columns.
            MyBase.Tables.Add(New ReportDataTable(name))
        Next
        ' EndInit closes the BeginInit above; without it the set stays in its initialising state.
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' A table of the set with its name, copied from a table of the same name when the set is read
    ''' back with its schema.
    ''' </summary>
    Public Class ReportDataTable
        Inherits Global.System.Data.DataTable

        ''' <summary>
        ''' Creates an empty table with the given name. TableName is what Tables(name) matches, so
        ''' this string decides how the table is found in the set.
        ''' </summary>
        Public Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub

        ''' <summary>
        ''' Copies only the source table's settings, not its columns, rows or constraints, so a
        ''' table built this way starts empty.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive and Locale decide how string values compare in Select, sorting and
            ' filter expressions, so carrying them over keeps the copy comparing values as the
            ' source did.
            Me.CaseSensitive = table.CaseSensitive
            Me.Locale = table.Locale
            Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            ' MinimumCapacity is only a starting size for row storage; copying it changes no data.
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The table has no columns of its own to look up again.
        ''' </summary>
        Friend Overridable Sub InitVars()
        End Sub
    End Class

    ''' <summary>
    ''' Handler shape for row-change events; e carries the changed row and its DataRowAction.
    ''' </summary>
    Public Delegate Sub TipRunScheduleRowChangeEventHandler(ByVal sender As Object, ByVal e As Global.System.Data.DataRowChangeEventArgs)

    Partial Public Class TipRunScheduleDataTable

        ''' <summary>
        ''' Same settings-only copy as in ReportDataTable. The base is called without a name here,
        ''' so TableName is set on the next lines instead.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            Me.CaseSensitive = table.CaseSensitive
            Me.Locale = table.Locale
            Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Builds the five columns in a fixed order, so their ordinals run from 0 for BookingDate
        ''' to 4 for Material. Inserting a column in between shifts every later ordinal, which
        ''' matters to any code that reads cells by index.
        ''' </summary>
        Private Sub InitClass()
            ' BookingDate is the only column not typed as String. Its cells accept Date values or
            ' DBNull, and setting a value that cannot convert to Date fails.
            Me.columnBookingDate = New Global.System.Data.DataColumn("BookingDate", GetType(Date))
            MyBase.Columns.Add(Me.columnBookingDate)
            Me.columnDumpSiteName = New Global.System.Data.DataColumn("DumpSiteName", GetType(String))
            MyBase.Columns.Add(Me.columnDumpSiteName)
            Me.columnDataColumn1 = New Global.System.Data.DataColumn("DataColumn1", GetType(String))
            MyBase.Columns.Add(Me.columnDataColumn1)
            ' The column is named in lower case as "supplier", and InitVars looks it up by that
            ' same spelling.
            Me.columnsupplier = New Global.System.Data.DataColumn("supplier", GetType(String))
            MyBase.Columns.Add(Me.columnsupplier)
            Me.columnMaterial = New Global.System.Data.DataColumn("Material", GetType(String))
            MyBase.Columns.Add(Me.columnMaterial)
        End Sub

        ''' <summary>
        ''' Binds the column fields again by name, for when the table's columns come from elsewhere,
        ''' such as a schema read in. The indexer returns Nothing for a name that is not present, so
        ''' the matching field is then Nothing and any later use of it fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnBookingDate = MyBase.Columns("BookingDate")
            Me.columnDumpSiteName = MyBase.Columns("DumpSiteName")
            Me.columnDataColumn1 = MyBase.Columns("DataColumn1")
            Me.columnsupplier = MyBase.Columns("supplier")
            Me.columnMaterial = MyBase.Columns("Material")
        End Sub

        ''' <summary>
        ''' DataTable.NewRow calls this hook, so every row made by NewRow on this table is a
        ''' TipRunScheduleRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TipRunScheduleRow(builder)
        End Function

        ''' <summary>
        ''' Must name the same type that NewRowFromBuilder builds, because DataTable uses it when it
        ''' creates arrays of this table's rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TipRunScheduleRow)
        End Function
    End Class

    ''' <summary>
    ''' Has no typed accessors, so cells are read through the DataRow indexer with the column names
    ''' built in InitClass.
    ''' </summary>
    Public Class TipRunScheduleRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside the assembly gets rows only through the table's NewRow.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    ''' <summary>
    ''' Like every table class below, it adds nothing to ReportDataTable but a fixed name. It starts
    ''' with no columns and takes its shape from the data placed in it.
    ''' </summary>
    Public Class MonthlyCartageDataTable
        Inherits ReportDataTable

        ''' <summary>
        ''' This name must stay unique across the set, as Tables.Add rejects a second table of the
        ''' same name.
        ''' </summary>
        Public Sub New()
            MyBase.New("MonthlyCartage")
        End Sub

        ''' <summary>
        ''' Goes through ReportDataTable's copy, so the new table's name comes from the source
        ''' table, not from the constant in the constructor above.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class SupplierReconciliationReportDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("SupplierReconciliationReport")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class SupplierPortfolioExpiringDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("SupplierPortfolioExpiring")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class MonthlyAssetUtilisationDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("MonthlyAssetUtilisation")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class JobCostReportDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("JobCostReport")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class JobAllocatedWithExpiredItemDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("JobAllocatedWithExpiredItem")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class OperatorMatrixFullDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("OperatorMatrixFull")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' Each class pairs a public constructor, which builds the table empty under its fixed name,
    ''' with a Friend one that rebuilds it from another table inside this assembly.
    ''' </summary>
    Public Class BookingDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("Booking")
        End Sub

        ''' <summary>
        ''' A Booking table copied this way keeps the source's CaseSensitive and Locale settings, so
        ''' string comparisons in it behave as they did in the source.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class PreStartsCompletedDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("PreStartsCompleted")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class AssetPortfolioExpireDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("AssetPortfolioExpire")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class ExpiringRentalDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("ExpiringRental")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class JobConfirmationDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("JobConfirmation")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class PackingSlipDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("PackingSlip")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class POOrderItemsDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("POOrderItems")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' AssetRegister follows the same two-constructor pattern; its columns exist only once data
    ''' carrying columns is loaded into it.
    ''' </summary>
    Public Class AssetRegisterDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("AssetRegister")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class TrainingComplianceRegisterDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("TrainingComplianceRegister")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class JobDeclinedDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("JobDeclined")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class OffhireInspectionDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("OffhireInspection")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class ExpenditureDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("Expenditure")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class TotalHiresDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("TotalHires")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class CreditDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("Credit")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' As with its neighbours, the name passed here is the key under which the set's Tables
    ''' collection holds this table.
    ''' </summary>
    Public Class InvoiceStatementDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("InvoiceStatement")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class OnHireDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("OnHire")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class CraneSetupDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("CraneSetup")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class AssetPortfolioMatrixDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("AssetPortfolioMatrix")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class OPWorkedHoursDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("OPWorkedHours")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class ProcessDocketDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("ProcessDocket")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    Public Class PriceListDataTable
        Inherits ReportDataTable

        Public Sub New()
            MyBase.New("PriceList")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' Last of the fixed-name tables. A new table added in this pattern needs both constructors so
    ''' it can be built empty or copied.
    ''' </summary>
    Public Class FiscalYearByAssetDataTable
        Inherits ReportDataTable

        ''' <summary>
        ''' The string is the class name without "DataTable", the same convention every table here
        ''' follows.
        ''' </summary>
        Public Sub New()
            MyBase.New("FiscalYearByAsset")
        End Sub

        ''' <summary>
        ''' Passing Nothing fails with a NullReferenceException, because ReportDataTable's copy
        ''' reads table.TableName before anything else.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub
    End Class

End Class
