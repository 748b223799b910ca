' Gives the rest of the library static data-access calls for operator, asset, supplier and
' customer portfolios, compliance lists, expiry alerts and reports. Each method wraps one SQL
' Server stored procedure. Each method builds a fresh SqlParameter array and runs the procedure
' through the Data Access Application Block's SqlHelper with Utils.ConnectionString. It then
' returns nothing, the first table, the whole DataSet, or a value read from it. No state is kept
' between calls, so the methods may be called in any order, and each call opens its own
' connection, so two calls in a row do not form one transaction. Several procedures serve many
' methods and are told apart by a mode string that must match the procedure's text exactly.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Holds only Shared methods and no fields, so callers use the class name directly and need no
''' instance.
''' </summary>
Public Class OperatorPortfolioExtended

    ''' <summary>
    ''' Sends mode 'delete' to spPortfolio, the same procedure that AssetPortfolio,
    ''' SupplierPortfolio, OperatorPortfolio, CustomerPortfolio and IsHasRequirements call with
    ''' other modes. The affected-row count from ExecuteNonQuery is dropped, so the caller cannot
    ''' tell whether any row matched; only a database error surfaces, as an exception.
    ''' </summary>
    Public Shared Sub DeletePortfolio(ByVal OperatorPortfolioID As Int64)
        ' The number in arParams(1) is an upper bound, not a length: VB allocates two slots,
        ' indexes 0 and 1, and every slot is filled before the call.
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int, 0)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        ' No size is given for a VarChar parameter, so ADO.NET takes the size from the string
        ' assigned, here the six characters of 'delete'.
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)
    End Sub

    Public Shared Sub MoveOperatorPortfolio2AssetPortfolio(ByVal FromPortfolio As Long, ByVal SupplierMachineId As Long)

        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierMachineId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        ' The procedure reads direction from this text alone, so the method name and this string
        ' must change together.
        arParams(2).Value = "Operator2Asset"

        ' SqlClient binds stored-procedure parameters by name, so the order of entries in arParams
        ' does not matter, but each name must match the procedure's declaration.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub

    Public Shared Sub MoveOperatorPortfolio2SupplierPortfolio(ByVal FromPortfolio As Long, ByVal SupplierId As Long)

        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "Operator2Supplier"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub


    Public Shared Sub MoveAssetPortfolio2OperatorPortfolio(ByVal FromPortfolio As Long, ByVal SupplierContactId As Long)
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierContactId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "Asset2Operator"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub

    Public Shared Sub MoveAssetPortfolio2SupplierPortfolio(ByVal FromPortfolio As Long, ByVal SupplierId As Long)

        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "Asset2Supplier"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub

    Public Shared Sub MoveSupplierPortfolio2OperatorPortfolio(ByVal FromPortfolio As Long, ByVal SupplierContactId As Long)
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierContactId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "Supplier2Operator"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub

    ''' <summary>
    ''' Mode 'Supplier2Asset'. With the five before it this covers all six ordered pairs of
    ''' operator, asset and supplier. No pair involving customers is sent to MoveOperatorPortfolio.
    ''' </summary>
    Public Shared Sub MoveSupplierPortfolio2AssetPortfolio(ByVal FromPortfolio As Long, ByVal SupplierMachineId As Long)
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@fromId", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromPortfolio

        arParams(1) = New SqlParameter("@toId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierMachineId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "Supplier2Asset"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MoveOperatorPortfolio", arParams)
    End Sub

	Public Shared Function rptAssetPortfolioExpiring(ByVal FromDate As DateTime, ByVal ToDate As DateTime) As DataTable
		Dim arParams(1) As SqlParameter
		arParams(0) = New SqlParameter("@FromMonth", SqlDbType.DateTime)
		arParams(0).Direction = ParameterDirection.Input
		arParams(0).Value = FromDate

		arParams(1) = New SqlParameter("@ToMonth", SqlDbType.DateTime)
		arParams(1).Direction = ParameterDirection.Input
		arParams(1).Value = ToDate

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_AssetPortfolioExpiring", arParams)
		' Tables(0) throws IndexOutOfRangeException if the procedure returns no result set at all.
		' A result set with no rows gives an empty table instead.
		Return ds.Tables(0)
	End Function


    Public Shared Function getUsers(ByVal OperatorPortfolioID As Int64) As DataTable

        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "list"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOperatorPortfolioUser", arParams)

        Return ds.Tables(0)
    End Function
    Public Shared Sub saveUsers(ByVal OperatorPortfolioID As Int64, ByVal selectedUserIDs As String)

        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "save"

        arParams(2) = New SqlParameter("@selectedIds", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = selectedUserIDs

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spOperatorPortfolioUser", arParams)
    End Sub


    ''' <summary>
    ''' Reads one 'competencies' value for a portfolio from spPortfolioRequirement mode
    ''' 'get_competencies_portfolio', the read side of saveCompetencies. Only the first row of the
    ''' first table is used; any further rows are ignored.
    ''' </summary>
    Public Shared Function getCompetencies(ByVal OperatorPortfolioID As Int64) As String
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_competencies_portfolio"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", arParams)
        ' Both counts are checked before indexing, so a missing table or an empty table falls
        ' through to String.Empty instead of throwing on Tables(0) or Rows(0).
        If (ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            ' A NULL column also falls through, so callers cannot tell a NULL value, a missing row
            ' and a stored empty string apart. For example, a row with competencies NULL returns
            ' String.Empty, while a row holding a value returns that value's ToString().
            If (Not DBNull.Value.Equals(dr("competencies"))) Then
                Return dr("competencies").ToString()
            End If
        End If

        Return String.Empty
    End Function

    Public Shared Sub saveCompetencies(ByVal OperatorPortfolioID As Int64, ByVal selectedIds As String)

        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "save_competencies_portfolio"

        arParams(2) = New SqlParameter("@competencies", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = selectedIds

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", arParams)
    End Sub

    Public Shared Function JobAllocatedWithExpiredItem(ByVal theMonth As DateTime, Optional ByVal SupplierTypeIds As String = Nothing, Optional ByVal IncludeInactiveAsset As Boolean = False) As DataTable
        Dim arParams(2) As SqlParameter

        arParams(0) = New SqlParameter("@date", SqlDbType.DateTime)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = theMonth

        arParams(1) = New SqlParameter("@IncludeInactiveAsset", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        ' A Boolean bound to a Bit parameter is sent as 1 or 0; the default False sends 0.
        arParams(1).Value = IncludeInactiveAsset

        arParams(2) = New SqlParameter("@SupplierTypeIds", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        ' When SupplierTypeIds is left as Nothing, Value is null rather than DBNull.Value. ADO.NET
        ' then sends the parameter with no value, so the procedure's own default for
        ' @SupplierTypeIds applies, and if it declares none the call raises a SqlException. The
        ' Compliance_* methods instead map an empty list to DBNull explicitly.
        arParams(2).Value = SupplierTypeIds

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptJobAllocatedWithExpiredItem", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Fetches the rows for operator alerts tied to ExpiryDate through spComplianceAlerts mode
    ''' 'get_sms_alert_operator'. getAlertSuppliers, getAlertCustomers and getAlertEquipments send
    ''' the same date with their own modes, and each returns only the first table.
    ''' </summary>
    Public Shared Function getAlertOperators(ByVal ExpiryDate As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        ' The size 8 has no effect on a fixed-size DateTime parameter; the full date and time are
        ' sent.
        arParams(0) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ExpiryDate

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_sms_alert_operator"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Mode 'get_sms_alert_supplier' on spComplianceAlerts, otherwise identical to
    ''' getAlertOperators.
    ''' </summary>
    Public Shared Function getAlertSuppliers(ByVal ExpiryDate As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ExpiryDate

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_sms_alert_supplier"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function translatePortfilio(ByVal OperatorPortfolioID As Int64) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "translate"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Mode 'get_sms_alert_customer', otherwise identical to getAlertOperators.
    ''' </summary>
    Public Shared Function getAlertCustomers(ByVal ExpiryDate As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ExpiryDate

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_sms_alert_customer"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The procedure receives mode 'get_sms_alert_asset'; only that string decides which rows come
    ''' back, not the method name.
    ''' </summary>
    Public Shared Function getAlertEquipments(ByVal ExpiryDate As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ExpiryDate

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_sms_alert_asset"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Unlike most methods here, this returns the whole DataSet, so any later result sets also
    ''' reach the caller. Only the first table is tested for rows.
    ''' </summary>
    Public Shared Function SelectAllOperatorPortfolioByExpiryMonth(ByVal ExpiryDate As DateTime) As DataSet

        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ExpiryDate

        ' An empty result returns Nothing: no DataSet, no table or no rows. Any exception from the
        ' call is rethrown to the caller, so a database error is not taken for a month with no
        ' items. Callers must test for Nothing before indexing Tables.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_SelectAll_By_ExpiryMonth", arParams)
        If ds Is Nothing Then
            Return Nothing
        End If

        If ds.Tables.Count < 1 Then
            Return Nothing
        End If

        ' For example, a DataSet whose first table has 0 rows but whose second table has rows
        ' still returns Nothing, because only Tables(0) is counted.
        If ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        End If

        Return ds
    End Function

    Public Shared Function ComplianceAlerts(Optional ByVal OperatorPortfolioID As Int32 = 0) As DataTable
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spComplianceAlerts", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first table of rpt_OperatorsPortfolioExpiring for FromMonth through ToMonth;
    ''' rpt_CustomerPortfolioExpiring below does the same against its own procedure. Neither method
    ''' swaps or checks the range, so a FromMonth later than ToMonth is passed as is.
    ''' </summary>
    Public Shared Function rpt_OperatorsPortfolioExpiring(ByVal FromMonth As DateTime, ByVal ToMonth As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@FromMonth", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromMonth

        arParams(1) = New SqlParameter("@ToMonth", SqlDbType.DateTime, 8)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = ToMonth

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_OperatorsPortfolioExpiring", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function rpt_CustomerPortfolioExpiring(ByVal FromMonth As DateTime, ByVal ToMonth As DateTime) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@FromMonth", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromMonth

        arParams(1) = New SqlParameter("@ToMonth", SqlDbType.DateTime, 8)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = ToMonth

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_CustomerPortfolioExpiring", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function rpt_SupplierPortfolioExpiring(ByVal FromMonth As DateTime, ByVal ToMonth As DateTime, ByVal SupplierTypeIds As String) As DataSet
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@FromMonth", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = FromMonth

        arParams(1) = New SqlParameter("@ToMonth", SqlDbType.DateTime, 8)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = ToMonth

        arParams(2) = New SqlParameter("@SupplierTypeIds", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = SupplierTypeIds


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_SupplierPortfolioExpiring", arParams)

    End Function

    ''' <summary>
    ''' Saves a record through Save_OperatorPortfolioExpiredWarning that links a booking, the
    ''' clicking user, a supplier contact and a string of expired portfolio IDs. The ID string is
    ''' sent whole as VarChar and no result is returned.
    ''' </summary>
    Public Shared Sub TrackOperatorOperatorPortfolio(ByVal ExpiredOperatorPortfolioIDs As String, ByVal supplierContactID As Integer, ByVal BookingID As Integer, ByVal WhoClicked As Integer)
        Dim arParams(3) As SqlParameter

        arParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = BookingID

        arParams(1) = New SqlParameter("@WhoClicked", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = WhoClicked

        arParams(2) = New SqlParameter("@supplierContactID", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = supplierContactID

        arParams(3) = New SqlParameter("@ExpiredOperatorPortfolioIDs", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = ExpiredOperatorPortfolioIDs

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Save_OperatorPortfolioExpiredWarning", arParams)
    End Sub


    ''' <summary>
    ''' Passes the supplier ID list whole as NVarChar and returns only the first table of
    ''' OperatorPortfolio_Select_By_SupplierIDs. The spCompliance methods send their supplier lists
    ''' as VarChar instead.
    ''' </summary>
    Public Shared Function SelectOperatorsPortfolioBySupplierIDs(ByVal SupplierIDs As String) As DataTable
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierIDs", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierIDs

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_Select_By_SupplierIDs", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Same single NVarChar argument, but against rpt_OperatorMatrixFull and returning the whole
    ''' DataSet, so each result set the procedure produces arrives as its own table.
    ''' </summary>
    Public Shared Function OperatorMaxtrixFullReport(ByVal SupplierIDs As String) As DataSet
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierIDs", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierIDs

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_OperatorMatrixFull", arParams)
    End Function

    Public Shared Function Compliance_SupplierList() As DataTable
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "supplierList"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function Compliance_GetList(ByVal SupplierId As Integer, ByVal OperatorPortfolioID As Integer, ByVal mode As String) As DataTable
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = mode

        arParams(1) = New SqlParameter("@Id", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierId

        arParams(2) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function


    Public Shared Function Compliance_OperatorPortfolio(ByVal SupplierIDs As String, ByVal PorfolioTypeIds As String, ByVal filterMode As Integer, Optional ByVal OperatorPortfolioID As Integer = 0) As DataTable
        Dim arParams(4) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "OperatorPortfolio"

        arParams(1) = New SqlParameter("@supplierIds", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierIDs

        arParams(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        ' PorfolioTypeIds must not be Nothing, because Length is read on it. An empty string
        ' becomes DBNull, so the procedure gets SQL NULL, while any non-empty text is sent as is.
        ' SupplierIDs gets no such mapping: an empty string reaches the procedure as an empty
        ' VarChar.
        If PorfolioTypeIds.Length > 0 Then
            arParams(2).Value = PorfolioTypeIds
        Else
            arParams(2).Value = DBNull.Value
        End If

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        ' filterMode is an Integer but the parameter is SmallInt, so only values from -32768 to
        ' 32767 can be sent.
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        ' The optional OperatorPortfolioID defaults to 0, which is sent as 0 rather than NULL.
        arParams(4).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Mode 'SupplierPortfolio'; the parameters and the empty-to-NULL rule for PorfolioTypeIds are
    ''' the same as in Compliance_OperatorPortfolio.
    ''' </summary>
    Public Shared Function Compliance_SupplierPortfolio(ByVal SupplierIDs As String, ByVal PorfolioTypeIds As String, ByVal filterMode As Integer, Optional ByVal OperatorPortfolioID As Integer = 0) As DataTable
        Dim arParams(4) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "SupplierPortfolio"

        arParams(1) = New SqlParameter("@supplierIds", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierIDs

        arParams(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        If PorfolioTypeIds.Length > 0 Then
            arParams(2).Value = PorfolioTypeIds
        Else
            arParams(2).Value = DBNull.Value
        End If

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function Compliance_CustomerPortfolio(ByVal CustomerId As Long, ByVal PorfolioTypeIds As String, ByVal filterMode As Integer, Optional ByVal OperatorPortfolioID As Integer = 0) As DataTable
        Dim arParams(4) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "CustomerPortfolio"

        arParams(1) = New SqlParameter("@CustomerId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        ' Only a positive CustomerId is sent as a value. For example, CustomerId 0 or -5 gives
        ' @CustomerId NULL, while CustomerId 42 sends 42.
        If CustomerId > 0 Then
            arParams(1).Value = CustomerId
        Else
            arParams(1).Value = DBNull.Value
        End If
        

        arParams(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        If PorfolioTypeIds.Length > 0 Then
            arParams(2).Value = PorfolioTypeIds
        Else
            arParams(2).Value = DBNull.Value
        End If

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Mode 'AssetPortfolio', with the same five parameters and the same empty-to-NULL rule for
    ''' PorfolioTypeIds as Compliance_OperatorPortfolio.
    ''' </summary>
    Public Shared Function Compliance_AssetPortfolio(ByVal SupplierIDs As String, ByVal PorfolioTypeIds As String, ByVal filterMode As Integer, Optional ByVal OperatorPortfolioID As Integer = 0) As DataTable
        Dim arParams(4) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "AssetPortfolio"

        arParams(1) = New SqlParameter("@supplierIds", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierIDs

        arParams(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        If PorfolioTypeIds.Length > 0 Then
            arParams(2).Value = PorfolioTypeIds
        Else
            arParams(2).Value = DBNull.Value
        End If

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = OperatorPortfolioID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
        Return ds.Tables(0)
    End Function

    Public Shared Function Compliance_AllExpired(ByVal BookingID As Long) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "booking_expired"

        arParams(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = BookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Runs whatever spCompliance mode the caller names over the IDs in one string. The
    ''' affected-row count is dropped, so the caller learns of failure only through an exception.
    ''' </summary>
    Public Shared Sub Compliance_PerformActions(ByVal Ids As String, ByVal mode As String)
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = mode

        arParams(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = Ids

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCompliance", arParams)
    End Sub


    ''' <summary>
    ''' Looks ahead a number of days instead of taking a date range. The count is sent as Int with
    ''' no check, so 0 or a negative value reaches the procedure unchanged.
    ''' </summary>
    Public Shared Function rptOperatorForwardExpiration(ByVal days As Integer) As DataTable
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@days", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = days

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_OperatorsForwardExpiration", arParams)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' rptAssetRegister, rptTrainingAndComplienceRegister and rptSupplierPortfolioItemsMatrixByVal
    ''' each take only a supplier-type filter string and return the whole DataSet from their own
    ''' procedure.
    ''' </summary>
    Public Shared Function rptAssetRegister(ByVal supplierTypeIds As String) As DataSet
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierTypeIds", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = supplierTypeIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptAssetRegister", arParams)
    End Function

    Public Shared Function rptTrainingAndComplienceRegister(ByVal supplierTypeIds As String) As DataSet
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierTypeIds", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = supplierTypeIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptTrainingAndComplienceRegister", arParams)
    End Function

    ''' <summary>
    ''' Same shape as rptAssetRegister, run against rptSupplierPortfolioItemsMatrix.
    ''' </summary>
    Public Shared Function rptSupplierPortfolioItemsMatrixByVal(ByVal supplierTypeIds As String) As DataSet
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierTypeIds", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = supplierTypeIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptSupplierPortfolioItemsMatrix", arParams)
    End Function

    Public Shared Function AssetPortfolio(ByVal SupplierMachineId As Integer, ByVal OperatorPortfolioID As Integer, ByVal LinkedSupplierMachineConfigIds As String,
                                          ByVal filterMode As Integer, ByVal UserId As Integer) As DataTable
        Dim arParams(5) As SqlParameter


        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "assets"

        arParams(2) = New SqlParameter("@ExtData", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        ' @ExtData means different things per mode: here it carries the linked config ID list, and
        ' in IsHasRequirements it carries portfolio type IDs.
        arParams(2).Value = LinkedSupplierMachineConfigIds

        arParams(3) = New SqlParameter("@SourceId", SqlDbType.Int)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = SupplierMachineId

        arParams(4) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = filterMode

        arParams(5) = New SqlParameter("@UserId", SqlDbType.Int)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = UserId


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)


        Return ds.Tables(0)
    End Function


    Public Shared Function SupplierPortfolio(ByVal SupplierId As Integer, ByVal OperatorPortfolioID As Integer,
                                             ByVal filterMode As Integer, ByVal UserId As Integer) As DataTable
        Dim arParams(4) As SqlParameter

        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "suppliers"

        arParams(2) = New SqlParameter("@SourceId", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = SupplierId

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@UserId", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = UserId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)

        Return ds.Tables(0)
    End Function

    Public Shared Function OperatorPortfolio(ByVal SupplierContactId As Integer, ByVal OperatorPortfolioID As Integer,
                                             ByVal filterMode As Integer, ByVal UserId As Integer) As DataTable
        Dim arParams(4) As SqlParameter

        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "operators"

        arParams(2) = New SqlParameter("@SourceId", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = SupplierContactId

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@UserId", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = UserId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)

        Return ds.Tables(0)
    End Function


    Public Shared Function CustomerPortfolio(ByVal CustomerId As Integer, ByVal OperatorPortfolioID As Integer,
                                           ByVal filterMode As Integer, ByVal UserId As Integer) As DataTable
        Dim arParams(4) As SqlParameter

        arParams(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = OperatorPortfolioID

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "customers"

        arParams(2) = New SqlParameter("@SourceId", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = CustomerId

        arParams(3) = New SqlParameter("@filterMode", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = filterMode

        arParams(4) = New SqlParameter("@UserId", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = UserId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)

        Return ds.Tables(0)
    End Function

  
    ''' <summary>
    ''' Asks spPortfolio, mode 'TestRequirements', whether the source has requirements for the given
    ''' portfolio type IDs under the caller's submode. It returns the first row's isOK column
    ''' converted to Boolean.
    ''' </summary>
    Public Shared Function IsHasRequirements(ByVal sourceId As Int64, ByVal PortfoPortfolioTypeIds As String, ByVal submode As String) As Boolean
        Dim arParams(3) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "TestRequirements"

        arParams(1) = New SqlParameter("@SourceId", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = sourceId

        arParams(2) = New SqlParameter("@ExtData", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = PortfoPortfolioTypeIds

        arParams(3) = New SqlParameter("@submode", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = submode
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolio", arParams)
        ' At least one row is required: an empty first table throws on Rows(0), and a NULL isOK
        ' makes CBool throw InvalidCastException. A bit column arrives as a Boolean and passes
        ' through unchanged; an integer column gives True for 1 and False for 0.
        Return CBool(ds.Tables(0).Rows(0).Item("isOK"))
    End Function

End Class
End Namespace
