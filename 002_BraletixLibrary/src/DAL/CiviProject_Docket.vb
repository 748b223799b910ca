' Wraps the docket stored procedures for civil projects, each as a shared function that builds a
' fixed set of typed input parameters and runs one procedure through SqlHelper against
' ConnectionString. Reads all go through spCivilProject_Docket, which is steered by a @mode string
' to return the docket list, one docket's detail, or its asset, worker, material and miscellaneous
' price rows. Writes go through one save_CivilProjectsDocket* procedure per kind of row, and each
' returns the "id" column of the first row the procedure sends back. beforeSaveDetailItems and
' canDeleteItem pass a caller-chosen mode together with an id, so their effect depends on which
' mode the caller supplies. No state is kept between calls: each call builds its own parameter
' array and leaves connection handling to SqlHelper.
Imports System.Data.SqlClient
Imports System.Web
Imports Braletix.Library.Utils
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    ''' <summary>
    ''' Holds only shared functions, so callers use it without creating an instance, and every
    ''' method opens its own round trip to the database through SqlHelper.
    ''' </summary>
    Public Class CiviProject_Docket

        ''' <summary>
        ''' Fetches one docket by running the "list" mode of spCivilProject_Docket for a single id
        ''' and returns the first result table, which may have no rows if nothing matches.
        ''' </summary>
        Public Shared Function getDocketById(ByVal CivilProjectsDocketID As Integer, userId As Integer) As DataTable
            ' In Visual Basic, params(2) declares three slots, indexes 0 to 2, so the array bound
            ' is one less than the number of parameters filled below.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "list"
            params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            ' The "list" mode takes its ids as a VarChar in @Ids rather than as a number, so the
            ' single integer id is sent as text; for example, id 42 is sent as "42".
            params(1).Value = CivilProjectsDocketID.ToString()
            params(2) = New SqlParameter("@userId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = userId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        Public Shared Function getCivilProjectDocketDetail(ByVal Id As Integer, userId As Integer, mode As String) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode
            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Id
            params(2) = New SqlParameter("@userId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = userId
            ' Only Tables(0) is returned, so any further result sets the chosen mode produces are
            ' dropped.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        ''' <summary>
        ''' Unlike the other reads, this returns the whole DataSet, so a mode that yields several
        ''' result sets for a project keeps all of them for the caller.
        ''' </summary>
        Public Shared Function getCivilProjectDocket(ByVal ProjectId As Integer, userId As Integer, mode As String) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode
            params(1) = New SqlParameter("@ProjectId", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            params(2) = New SqlParameter("@userId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = userId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params)
        End Function

        Public Shared Function getAssets(ProjectId As Long, DocketId As Long) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "assets"
            params(1) = New SqlParameter("@ProjectID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            ' @Id carries the docket id here, the same parameter name the detail and save paths
            ' use for a row id, so its meaning is fixed by the mode sent in @mode.
            params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DocketId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        ''' <summary>
        ''' Works like getAssets but with mode "workers", returning the labour rows for the project
        ''' and docket from the first result table.
        ''' </summary>
        Public Shared Function getWorkers(ProjectId As Long, DocketId As Long) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "workers"
            params(1) = New SqlParameter("@ProjectID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DocketId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        ''' <summary>
        ''' Works like getAssets with mode "Materials", which is sent with this exact
        ''' capitalisation, unlike the lower-case "assets" and "workers".
        ''' </summary>
        Public Shared Function getMaterials(ProjectId As Long, DocketId As Long) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "Materials"
            params(1) = New SqlParameter("@ProjectID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DocketId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        ''' <summary>
        ''' Works like getAssets with mode "PriceListMisc" and returns the miscellaneous price list
        ''' rows for the project and docket.
        ''' </summary>
        Public Shared Function getPriceListMisc(ProjectId As Long, DocketId As Long) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "PriceListMisc"
            params(1) = New SqlParameter("@ProjectID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DocketId
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params).Tables(0)
        End Function

        Public Shared Function getItemPrice(ProjectId As Long, ItemId As Long, Mode As String) As DataRow
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Mode
            params(1) = New SqlParameter("@ProjectID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ProjectId
            params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = ItemId
            ' The full DataSet is kept so that the row count of its first table can be checked
            ' before a row is read from it.
            Dim ret = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params)
            ' An empty first table gives Nothing rather than an exception, so callers must test
            ' the result before reading columns from it.
            If ret.Tables(0).Rows.Count > 0 Then
                Return ret.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        Public Shared Function canDeleteItem(ByVal RowId As Long, ByVal mode As String) As String
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode
            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = RowId
            ' This reads Rows(0) without a count check, so it relies on the procedure returning at
            ' least one row; an empty table raises an IndexOutOfRangeException here instead of
            ' returning a message.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocket", params).Tables(0).Rows(0)("msg")
        End Function
        ''' <summary>
        ''' Saves a docket header and returns the id the procedure reports, so a caller can attach
        ''' asset, labour, material and misc rows to that id afterwards.
        ''' </summary>
        Public Shared Function save_CivilProjectsDocket(ByVal Id As Long,
                                        ByVal CivilProjectsID As Long,
                                        ByVal DocketNumber As String,
                                        ByVal DocketDate As Date,
                                        ByVal WorkDescription As String,
                                        ByVal userId As Integer) As Integer
            ' Six slots, indexes 0 to 5, match the six arguments one to one, and all of them are
            ' input only, so the new or updated id comes back only through the result set.
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CivilProjectsID
            params(2) = New SqlParameter("@DocketNumber", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DocketNumber
            params(3) = New SqlParameter("@DocketDate", SqlDbType.DateTime)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = DocketDate
            ' The work description is sent as NVarChar so non-ASCII text is kept, while the docket
            ' number uses VarChar.
            params(4) = New SqlParameter("@WorkDescription", SqlDbType.NVarChar)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = WorkDescription
            params(5) = New SqlParameter("@userId", SqlDbType.Int)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = userId
            ' The "id" column of the first returned row is converted to the Integer return type,
            ' so the procedure must always return a row holding that column.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocket", params).Tables(0).Rows(0)("id")
        End Function

        ''' <summary>
        ''' Saves one machine line on a docket with its SMU readings, hours, optional start and
        ''' finish times, travel and down time, and returns the row id the procedure reports.
        ''' </summary>
        Public Shared Function save_CivilProjectsDocketAsset(ByVal Id As Long,
                                        ByVal CivilProjectsDocketID As Long,
                                        ByVal SupplierMachineID As Integer,
                                        ByVal SMUStart As Decimal,
                                        ByVal SMUFinish As Decimal,
                                        ByVal totalHrs As Decimal,
                                        ByVal StartTime As Date?,
                                        ByVal FinishTime As Date?,
                                        ByVal Travel As Decimal,
                                                             ByVal DownTime As Decimal) As Integer
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@CivilProjectsDocketID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CivilProjectsDocketID
            params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierMachineID
            params(3) = New SqlParameter("@SMUStart", SqlDbType.Decimal)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SMUStart
            params(4) = New SqlParameter("@SMUFinish", SqlDbType.Decimal)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = SMUFinish
            params(5) = New SqlParameter("@totalHrs", SqlDbType.Decimal)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = totalHrs
            params(6) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            params(6).Direction = ParameterDirection.Input
            ' A missing time is sent as DBNull.Value rather than Nothing, because ADO.NET sends a
            ' parameter whose Value is Nothing as having no value at all, while DBNull sends an
            ' explicit SQL NULL.
            If StartTime.HasValue Then
                params(6).Value = StartTime.Value
            Else
                params(6).Value = DBNull.Value
            End If
            params(7) = New SqlParameter("@FinishTime", SqlDbType.DateTime)
            params(7).Direction = ParameterDirection.Input
            If FinishTime.HasValue Then
                params(7).Value = FinishTime.Value
            Else
                params(7).Value = DBNull.Value
            End If
            params(8) = New SqlParameter("@Travel", SqlDbType.Decimal)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = Travel
            params(9) = New SqlParameter("@DownTime", SqlDbType.Decimal)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = DownTime
            ' As with the other saves, the id is taken from the first row of the first table, so
            ' the same single-row result is required.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocketAsset", params).Tables(0).Rows(0)("id")
        End Function
        ''' <summary>
        ''' Saves one labour line for a supplier contact with its times, pay and charge rates,
        ''' hours, travel and down time, and returns the stored row id.
        ''' </summary>
        Public Shared Function save_CivilProjectsDocketLabour(ByVal Id As Long,
                                        ByVal CivilProjectsDocketID As Long,
                                        ByVal SupplierContactId As Integer,
                                        ByVal StartTime As Date,
                                        ByVal FinishTime As Date,
                                        ByVal PayRate As Decimal,
                                        ByVal ChargeRate As Decimal,
                                        ByVal totalHrs As Decimal,
                                                              ByVal Travel As Decimal,
                                                              ByVal DownTime As Decimal) As Integer
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@CivilProjectsDocketID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CivilProjectsDocketID
            params(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactId
            params(3) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            params(3).Direction = ParameterDirection.Input
            ' Labour start and finish are plain Date values, so unlike the asset save they are
            ' always sent and can never be NULL from this method.
            params(3).Value = StartTime
            params(4) = New SqlParameter("@FinishTime", SqlDbType.DateTime)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = FinishTime
            params(5) = New SqlParameter("@PayRate", SqlDbType.Decimal)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = PayRate
            params(6) = New SqlParameter("@ChargeRate", SqlDbType.Decimal)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = ChargeRate
            params(7) = New SqlParameter("@totalHrs", SqlDbType.Decimal)
            params(7).Direction = ParameterDirection.Input
            params(7).Value = totalHrs
            params(8) = New SqlParameter("@Travel", SqlDbType.Decimal)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = Travel
            params(9) = New SqlParameter("@DownTime", SqlDbType.Decimal)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = DownTime
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocketLabour", params).Tables(0).Rows(0)("id")
        End Function

        ''' <summary>
        ''' Saves a material line on a docket with its quantity, cost and rate, and returns the row
        ''' id from the first row of the result.
        ''' </summary>
        Public Shared Function save_CivilProjectsDocketMaterial(ByVal Id As Long,
                                        ByVal CivilProjectsDocketID As Long,
                                        ByVal DumpsiteMaterialId As Integer,
                                        ByVal Quantity As Decimal,
                                        ByVal Cost As Decimal,
                                        ByVal Rate As Decimal) As Integer
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@CivilProjectsDocketID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CivilProjectsDocketID
            params(2) = New SqlParameter("@DumpsiteMaterialId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DumpsiteMaterialId
            params(3) = New SqlParameter("@Quantity", SqlDbType.Decimal)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = Quantity
            params(4) = New SqlParameter("@Cost", SqlDbType.Decimal)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = Cost
            params(5) = New SqlParameter("@Rate", SqlDbType.Decimal)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = Rate
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocketMaterial", params).Tables(0).Rows(0)("id")
        End Function

        Public Shared Function save_CivilProjectsDocketMisc(ByVal Id As Long,
                                       ByVal CivilProjectsDocketID As Long,
                                       ByVal PriceListMiscId As Integer,
                                       ByVal Quantity As Decimal,
                                       ByVal Cost As Decimal,
                                       ByVal Rate As Decimal) As Integer
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@CivilProjectsDocketID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CivilProjectsDocketID
            params(2) = New SqlParameter("@PriceListMiscId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = PriceListMiscId
            params(3) = New SqlParameter("@Quantity", SqlDbType.Decimal)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = Quantity
            params(4) = New SqlParameter("@Cost", SqlDbType.Decimal)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = Cost
            params(5) = New SqlParameter("@Rate", SqlDbType.Decimal)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = Rate
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsDocketMisc", params).Tables(0).Rows(0)("id")
        End Function

        ''' <summary>
        ''' Runs spCivilProject_Docket in the caller's mode with a docket id and a string of ids,
        ''' and returns nothing, so any change it makes is seen only in the database.
        ''' </summary>
        Public Shared Sub beforeSaveDetailItems(ByVal DocketID As Long, Ids As String, Mode As String)

            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Mode
            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DocketID
            ' The ids go as one VarChar string, so their format is whatever the chosen mode of the
            ' procedure expects, and this method does not check it.
            params(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = Ids

            ' ExecuteNonQuery is used because no result set is read back here, unlike every other
            ' call in this class.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCivilProject_Docket", params)
        End Sub
    End Class


End Namespace
