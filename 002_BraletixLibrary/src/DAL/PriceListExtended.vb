' Data-access helpers for price lists that call SQL Server stored procedures and a few inline
' queries through SqlHelper, each call using Connection.Utils.ConnectionString. Most methods fill
' a SqlParameter array, run one command, and return the first result table, one column of its
' first row, or nothing. Many methods share the procedure spPriceList and select its action with
' the @mode string, so that text must match what the procedure checks for.
' ImportPriceListFromExcel is likewise shared by import and export through @mode, and ItemPrices
' and CustomerPrice carry values copied from result rows.
Imports DataLayer = Braletix.Library.DAL
Imports Connection = Braletix.Library
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Linq

Namespace DAL


''' <summary>
''' Every member except the nested PriceObject is Shared, so callers never create an instance, and
''' no state is kept between calls; each method stands alone.
''' </summary>
Public Class PriceListExtended
    ''' <summary>
    ''' Values 1 to 4 name the hire periods, and -1 stands apart from them. Zero has no name, so a
    ''' cast of 0 to this enum prints as the bare number.
    ''' </summary>
    Public Enum PriceListTypeEnum
        Default_Base_Price = -1
        Hourly = 1
        Daily = 2
        Weekly = 3
        Monthly = 4
    End Enum
    ''' <summary>
    ''' Carries an ID, a display name and a type code as a plain Integer rather than
    ''' PriceListTypeEnum, so comparing it with the enum needs a cast. ToString returns ListName, so
    ''' a list control that shows items through ToString displays the name.
    ''' </summary>
    Public Class PriceObject
        ''' <summary>
        ''' The -1 and String.Empty initializers are overwritten by the single constructor, so a
        ''' caller never sees them through a constructed object.
        ''' </summary>
        Private _priceListID As Int32 = -1
        Private _priceListType As Integer
        Private _listName As String = String.Empty


        ''' <summary>
        ''' Nothing is checked here: a Nothing name is stored as is, and ToString then returns
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal id As Int32, ByVal name As String, priceListType As Integer)
            _priceListID = id
            _listName = name
            _priceListType = priceListType
        End Sub


        Public Overrides Function ToString() As String

            Return _listName

        End Function

        Public Property PriceListID As Int32
            Get
                Return _priceListID
            End Get
            Set(ByVal Value As Int32)
                _priceListID = Value
            End Set
        End Property

        Public Property ListName As String
            Get
                Return _listName
            End Get
            Set(ByVal Value As String)
                _listName = Value
            End Set
        End Property
        Public Property PriceListType As Integer
            Get
                Return _priceListType
            End Get
            Set(ByVal Value As Integer)
                _priceListType = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Loads every price list and compares names in memory, so each call reads the whole list even
    ''' when the match comes early. The ID of the first match is returned boxed as Object, so
    ''' callers must convert it.
    ''' </summary>
    Public Shared Function GetPriceListID(listName As String) As Object


        ' Every failure ends in -1, the same value as "not found", so a caller cannot tell the two
        ' apart. This includes a Nothing listName. A list whose name is Nothing is skipped.
        Try
            Dim aryPricelists As List(Of PriceList) = DataLayer.PriceList.SelectAllAsListPriceList

            If aryPricelists IsNot Nothing Then
                For Each pl As PriceList In aryPricelists
                    ' Both sides are trimmed and lower-cased on every pass, so " Trade " finds a
                    ' list stored as "trade". When two names are equal after this step, the one
                    ' earlier in the loaded list wins.
                    If pl.ListName IsNot Nothing AndAlso pl.ListName.ToLower.Trim = listName.ToLower.Trim Then
                        Return pl.PriceListID
                    End If
                Next
            End If

        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return -1
    End Function

    Public Shared Function DuplicatePriceList(ByVal listName As String, ByVal originalPriceListID As Integer) As Int32

        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@PriceListID", SqlDbType.Int, 0)
        Params(0).Direction = ParameterDirection.InputOutput
        Params(0).Value = originalPriceListID

        ' Names longer than the declared 50 characters are cut to that size when the parameter is
        ' sent.
        Params(1) = New SqlParameter("@ListName", SqlDbType.NVarChar, 50)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = listName

        Try
            ' The scalar result is discarded; only the output parameter is read, and it holds its
            ' new value only after the command has finished.
            SqlHelper.ExecuteScalar(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_Insert", Params)
            Return CInt(Params(0).Value)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Passes -1 as the parent ID, so "parents" are whatever rows the by-parent procedure returns
    ''' for -1.
    ''' </summary>
    Public Shared Function SelectAllParentsAsListPriceList() As List(Of PriceList)
        Return SelectAllAsPriceList_ByParentID(-1)
    End Function

    ''' <summary>
    ''' No matching rows give an empty list, while a failed query is logged and gives Nothing, so
    ''' callers must handle both results separately.
    ''' </summary>
    Public Shared Function SelectAllAsPriceList_ByParentID(parentID As Int32) As List(Of PriceList)

        Dim Params(1) As SqlParameter

        Params(0) = New SqlParameter("@ParentID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = parentID

        Try
            Dim aryList As New List(Of PriceList)
            ' Each row is turned into a PriceList through its DataRow constructor before the Using
            ' block disposes the DataSet, so the returned objects do not depend on it.
            Using dsList As DataSet = _
                SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                                        CommandType.StoredProcedure, "PriceList_SelectAll_ByParentID", Params)
                For Each drList As DataRow In dsList.Tables(0).Rows
                    aryList.Add(New PriceList(drList))
                Next
            End Using
            Return aryList
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' No Try block: database errors reach the caller. The result is String.Empty both when no row
    ''' matches and when ListName is NULL.
    ''' </summary>
    Public Shared Function getPriceListName(PriceListID As Long) As String

        Dim para(0) As SqlParameter
        para(0) = New SqlParameter("@PriceListID", SqlDbType.BigInt)
        para(0).Direction = ParameterDirection.Input
        para(0).Value = PriceListID


        ' The ID travels as the @PriceListID parameter, not spliced into the SQL text, so the
        ' statement text is the same for every ID.
        Dim ds1 As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.Text, "select ListName from pricelist where PriceListID=@PriceListID", para)

        If ds1.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds1.Tables(0).Rows(0)("ListName")) Then
            Return ds1.Tables(0).Rows(0)("ListName").ToString
        End If

        Return String.Empty

    End Function
    ''' <summary>
    ''' Reads the isIn column of the first row. No row, or a NULL that CBool cannot convert, throws
    ''' to the caller because nothing is caught.
    ''' </summary>
    Public Shared Function isMachineInPriceList(CustomerId As Long, MachineID As Long) As Boolean


        Dim Params(2) As SqlParameter

        Params(0) = New SqlParameter("@customerId", SqlDbType.BigInt)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = CustomerId

        Params(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = MachineID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "isMachineInPriceList", Params)
        Return CBool(ds.Tables(0).Rows(0)("isIn"))

    End Function

    ''' <summary>
    ''' Returns the procedure's msg text for the can_delete mode without reading it, so callers
    ''' decide from the wording. A NULL msg becomes an empty string through ToString.
    ''' </summary>
    Public Shared Function canDelete(PriceListID As Long) As String

        Dim Params(1) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "can_delete"


        Params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = PriceListID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "spPriceList", Params)

        Return ds.Tables(0).Rows(0)("msg").ToString

    End Function
    ''' <summary>
    ''' Converts the first row's price column to Double; an empty result or a NULL price throws to
    ''' the caller.
    ''' </summary>
    Public Shared Function getCustomerCharge(bookingid As Long) As Double
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@bookingid", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingid


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_CustomerCharge", params)
        Return CDbl(ds.Tables(0).Rows(0)("price"))

    End Function
    ''' <summary>
    ''' Unlike its neighbours this method does not throw on an empty result: with no table or no row
    ''' it returns a CustomerPrice whose four prices stay 0. A row with any NULL price still throws
    ''' in CDec.
    ''' </summary>
    Public Shared Function getCustomeCharges(CustomerId As Long, MachineID As Long) As CustomerPrice

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@customerId", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId

        params(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_CustomerWeeklyPrice", params)

        Dim newCustomerPrice As New CustomerPrice

        ' Tables.Count is checked before Tables(0) because a procedure that returns no result set
        ' gives a DataSet with no tables.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' All four period prices come from the one first row, even though the procedure name
            ' mentions only the weekly price.
            With ds.Tables(0).Rows(0)
                newCustomerPrice.monthly = CDec(.Item("monthlyprice"))
                newCustomerPrice.weekly = CDec(.Item("weeklyprice"))
                newCustomerPrice.daily = CDec(.Item("dailyprice"))
                newCustomerPrice.hourly = CDec(.Item("hourlyprice"))

            End With
        End If


        Return newCustomerPrice

    End Function
    ''' <summary>
    ''' The Integer itemType is sent as a BigInt parameter. The first row's DefaultPrice, MinHire
    ''' and PayRate are copied into a new ItemPrices, and an empty result or any NULL column throws.
    ''' </summary>
    Public Shared Function PriceList_getItemPrices(bookingid As Long, itemType As Integer) As ItemPrices

        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@bookingid", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingid

        params(1) = New SqlParameter("@itemType", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = itemType


        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_getItemPrices", params)

        Dim Ip As New ItemPrices()

        Ip.DefaultPrice = CDbl(ds.Tables(0).Rows(0)("DefaultPrice"))
        Ip.MinHire = CDbl(ds.Tables(0).Rows(0)("MinHire"))
        Ip.PayRate = CDbl(ds.Tables(0).Rows(0)("PayRate"))
        Return Ip

    End Function
    ''' <summary>
    ''' Sends eight inputs to BulkChangePrice and returns the first column of the first row as
    ''' Object, which ExecuteScalar gives as Nothing when no row comes back. Machine and attachment
    ''' IDs each travel as one comma-separated VarChar string, so their format is set by the caller.
    ''' </summary>
    Public Shared Function BulkChangePrice(MaterialType As Integer, Changeby As Integer, Amount As Decimal, MachineIDSeparatedByComma As String, PriceListID As Integer, isChargeRate As Boolean, isPayRate As Boolean, AttachmentIds As String) As Object

        Dim Params(7) As SqlParameter

        Params(0) = New SqlParameter("@MaterialType", SqlDbType.SmallInt)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = MaterialType

        Params(1) = New SqlParameter("@Changeby", SqlDbType.SmallInt)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = Changeby


        Params(2) = New SqlParameter("@Amount", SqlDbType.Decimal)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = Amount

        Params(3) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = MachineIDSeparatedByComma

        Params(4) = New SqlParameter("@PriceListID", SqlDbType.Int)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = PriceListID

        ' The two Bit flags are independent, so any mix of charge-rate and pay-rate updates can be
        ' requested in one call.
        Params(5) = New SqlParameter("@ChargeRate", SqlDbType.Bit)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = isChargeRate

        Params(6) = New SqlParameter("@PayRate", SqlDbType.Bit)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = isPayRate

        Params(7) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = AttachmentIds


        Try
            Return SqlHelper.ExecuteScalar(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "BulkChangePrice", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Empties the two staging tables in turn, with a separate command for each and no transaction,
    ''' so if the second truncate fails the first table stays empty. No parameters are needed, so
    ''' Nothing is passed.
    ''' </summary>
    Public Shared Sub EmptyImportPriceList()
        Dim sql As String = "Truncate table Tmp_ImportPriceList"

        SqlHelper.ExecuteScalar(Connection.Utils.ConnectionString, CommandType.Text, sql, Nothing)
        sql = "Truncate table Tmp_ImportPriceListHeader"
        SqlHelper.ExecuteScalar(Connection.Utils.ConnectionString, CommandType.Text, sql, Nothing)


    End Sub
    ''' <summary>
    ''' Runs the shared import procedure in IMPORT mode for one list and user, and returns only its
    ''' first table; a result with no table throws.
    ''' </summary>
    Public Shared Function PerformImportPriceFromExcel(PriceListID As Integer, userid As Integer) As DataTable


        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@PriceListID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = PriceListID

        Params(1) = New SqlParameter("@user", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userid

        Params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = "IMPORT"

        Dim ds As DataSet = _
    SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                            CommandType.StoredProcedure, "ImportPriceListFromExcel", Params)

        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Uses the same procedure as the import, in EXPORT mode, and returns the whole DataSet, so
    ''' every result table reaches the caller, not just the first.
    ''' </summary>
    Public Shared Function getPriceItemsForExport(PriceListID As Integer) As DataSet


        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@PriceListID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = PriceListID

        Params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = "EXPORT"


        Dim ds As DataSet = _
    SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                            CommandType.StoredProcedure, "ImportPriceListFromExcel", Params)

        Return ds
    End Function
    ''' <summary>
    ''' This overload differs from the Function of the same name by its arguments (Integer, String,
    ''' Integer against String, Integer), which decide the call. It runs PriceList_Duplicate rather
    ''' than PriceList_Insert, and sends the name as VarChar where the other overload uses
    ''' NVarChar(50).
    ''' </summary>
    Public Shared Sub DuplicatePriceList(SourcePriceList As Integer, NewPriceListName As String, userid As Integer)


        Dim Params(2) As SqlParameter

        Params(0) = New SqlParameter("@PriceListID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SourcePriceList

        Params(1) = New SqlParameter("@ListName", SqlDbType.VarChar)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = NewPriceListName

        Params(2) = New SqlParameter("@User", SqlDbType.Int)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = userid


        SqlHelper.ExecuteNonQuery(Connection.Utils.ConnectionString, _
                                CommandType.StoredProcedure, "PriceList_Duplicate", Params)


    End Sub

    ''' <summary>
    ''' Asks spPriceList in price_list_type mode and returns its first table as is.
    ''' </summary>
    Public Shared Function getPriceListTypes() As DataTable

        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "price_list_type"


        Dim ds As DataSet = _
    SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                            CommandType.StoredProcedure, "spPriceList", Params)

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Same query as getPriceListName but with an Int parameter and no DBNull check;
    ''' DBNull.ToString gives String.Empty, so a NULL name still comes back empty.
    ''' </summary>
    Public Shared Function getName(PriceListID As Integer) As String

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@PriceListID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PriceListID


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.Text, "select ListName from PriceList where PriceListID=@PriceListID", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("ListName").ToString
        End If

        Return String.Empty

    End Function


    ''' <summary>
    ''' Returns the first table of spPriceList in price_list_tree mode; how the rows form a tree is
    ''' set by the procedure's columns.
    ''' </summary>
    Public Shared Function showPriceListTree() As DataTable
        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "price_list_tree"


        Dim ds As DataSet = _
    SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                            CommandType.StoredProcedure, "spPriceList", Params)

        Return ds.Tables(0)

    End Function
    Public Shared Function priceList_Users(priceListId As Integer, userid As Integer) As DataTable

        Dim Params(2) As SqlParameter

        Params(0) = New SqlParameter("@Id", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = priceListId

        Params(1) = New SqlParameter("@userId", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userid

        Params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = "users"


        Dim ds As DataSet = _
    SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                            CommandType.StoredProcedure, "spPriceList", Params)

        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Archives one list in archive mode and passes the ID of the list that replaces it.
    ''' archivePriceList_Validate works on the same list under another mode, but nothing here links
    ''' the two, so any check-then-archive order is up to the caller.
    ''' </summary>
    Public Shared Sub archivePriceList(priceListId As Integer, replaceById As Integer, userid As Integer)
        Dim Params(3) As SqlParameter

        Params(0) = New SqlParameter("@Id", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = priceListId

        Params(1) = New SqlParameter("@replaceById", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = replaceById

        Params(2) = New SqlParameter("@userId", SqlDbType.Int)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = userid

        Params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = "archive"

        SqlHelper.ExecuteNonQuery(Connection.Utils.ConnectionString, _
                                CommandType.StoredProcedure, "spPriceList", Params)

    End Sub
    ''' <summary>
    ''' Returns the first row's isReference flag; no row or a NULL flag throws.
    ''' </summary>
    Public Shared Function archivePriceList_Validate(priceListId As Integer) As Boolean
        Dim Params(1) As SqlParameter

        Params(0) = New SqlParameter("@Id", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = priceListId

        Params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = "archive_validate"

        Dim ds As DataSet = _
     SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, CommandType.StoredProcedure, "spPriceList", Params)

        Return CBool(ds.Tables(0).Rows(0)("isReference"))
    End Function

    ''' <summary>
    ''' Sends mode, user, list ID and a machine filter to spPriceList and returns the first table;
    ''' the meaning of any filter value is decided by the procedure.
    ''' </summary>
    Public Shared Function pricelistDetails(pricelistid As Integer, userId As Integer, FilterByMachineId As Integer) As DataTable

        Dim Params(3) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "details"

        Params(1) = New SqlParameter("@userId", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userId

        Params(2) = New SqlParameter("@Id", SqlDbType.Int)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = pricelistid


        Params(3) = New SqlParameter("@FilterByMachineId", SqlDbType.Int)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = FilterByMachineId

        Dim ds As DataSet = _
     SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                             CommandType.StoredProcedure, "spPriceList", Params)
        Return ds.Tables(0)
    End Function
    Public Shared Sub removeMachines(pricelistid As Integer, userId As Integer, machineIds As String)

        Dim Params(3) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "remove_machine"

        Params(1) = New SqlParameter("@userId", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userId

        Params(2) = New SqlParameter("@Id", SqlDbType.Int)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = pricelistid

        Params(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = machineIds

        SqlHelper.ExecuteNonQuery(Connection.Utils.ConnectionString, _
                                      CommandType.StoredProcedure, "spPriceList", Params)

    End Sub
    ''' <summary>
    ''' Needs only the active_parent_price_list mode and returns the first table.
    ''' </summary>
    Public Shared Function activeParentPriceList() As DataTable
        Dim Params(1) As SqlParameter

        Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = "active_parent_price_list"

        Dim ds As DataSet = _
         SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                                 CommandType.StoredProcedure, "spPriceList", Params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Switches one list to activate mode for the given user; nothing is returned, so errors
    ''' surface only as exceptions.
    ''' </summary>
    Public Shared Sub activatePriceList(priceListId As Integer, userid As Integer)
        Dim Params(2) As SqlParameter

        Params(0) = New SqlParameter("@Id", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = priceListId

        Params(1) = New SqlParameter("@userId", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userid

        Params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = "activate"

        SqlHelper.ExecuteNonQuery(Connection.Utils.ConnectionString, _
                                CommandType.StoredProcedure, "spPriceList", Params)

    End Sub

    ''' <summary>
    ''' The Long customer and machine IDs are sent as Int parameters, so values above Int32.MaxValue
    ''' cannot be sent. Attachment IDs go as one VarChar string beside a site address ID, and the
    ''' first table is returned.
    ''' </summary>
    Public Shared Function getCustomerPrice(CustomerID As Long, MachineID As Long, AttachmentIDs As String, siteAddressID As Integer) As DataTable

        Dim Params(3) As SqlParameter

        Params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = CustomerID

        Params(1) = New SqlParameter("@MachineID", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = MachineID

        Params(2) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = AttachmentIDs

        Params(3) = New SqlParameter("@siteAddressID", SqlDbType.Int)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = siteAddressID


        Dim ds As DataSet = _
         SqlHelper.ExecuteDataset(Connection.Utils.ConnectionString, _
                                 CommandType.StoredProcedure, "PriceList_ViewCustomerPriceList", Params)


        Return ds.Tables(0)

    End Function


End Class

''' <summary>
''' Three Double values filled by PriceList_getItemPrices; each starts at 0 until set.
''' </summary>
Public Class ItemPrices

    Private mDefaultPrice As Double = 0
    Private mMinHire As Double = 0
    Private mPayRate As Double = 0

    Public Property DefaultPrice As Double
        Get
            Return mDefaultPrice
        End Get
        Set(value As Double)
            mDefaultPrice = value
        End Set
    End Property

    Public Property MinHire As Double
        Get
            Return mMinHire
        End Get
        Set(value As Double)
            mMinHire = value
        End Set
    End Property
    Public Property PayRate As Double
        Get
            Return mPayRate
        End Get
        Set(value As Double)
            mPayRate = value
        End Set
    End Property
End Class
''' <summary>
''' Four Decimal period prices that default to 0, which is the value getCustomeCharges returns when
''' its query finds no row.
''' </summary>
Public Class CustomerPrice

    ''' <summary>
    ''' _monthluy backs the monthly property; the other three fields pair with the property of the
    ''' same name.
    ''' </summary>
    Private _monthluy As Decimal
    Private _weekly As Decimal
    Private _daily As Decimal
    Private _hourly As Decimal

    Property monthly() As Decimal
        Get
            Return _monthluy
        End Get
        Set(value As Decimal)
            _monthluy = value
        End Set
    End Property
    Property weekly() As Decimal
        Get
            Return _weekly
        End Get
        Set(value As Decimal)
            _weekly = value
        End Set
    End Property
    Property daily() As Decimal
        Get
            Return _daily
        End Get
        Set(value As Decimal)
            _daily = value
        End Set
    End Property
    Property hourly() As Decimal
        Get
            Return _hourly
        End Get
        Set(value As Decimal)
            _hourly = value
        End Set
    End Property

End Class
End Namespace
