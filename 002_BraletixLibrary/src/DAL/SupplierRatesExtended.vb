' Groups the wider supplier rate operations: lookups by supplier machine, supplier, machine or
' rate type, bulk deletes, a pay-rate lookup for a docket and an import of rate rows. ImportRate
' has to run its steps in order. It clears the user's staging rows, bulk copies the new rows, then
' calls spImportSupplierRate for that user and supplier. Most lookups and deletes turn exceptions
' into Nothing, 0 or -1. ImportRate, getSupplierRates, GetPayrateOfMachineByDocketID and
' SupplierRateScreen instead let exceptions reach the caller. SupplierRateScreen wraps a single
' procedure whose @mode value picks the result.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL

    Public Class SupplierRatesExtended

        Public Shared Function ImportRate(ByVal data As DataTable, SupplierID As Int64, userid As Int64) As DataTable
            ' Both Int64 arguments are sent as Int parameters, so their values must fit in Int32
            ' or the command fails.
            Dim parasql(0) As SqlParameter
            parasql(0) = New SqlParameter("@UserId", SqlDbType.Int, 4)
            parasql(0).Direction = ParameterDirection.Input
            parasql(0).Value = userid

            ' Deleting only this user's staging rows first stops rows from the same user's earlier
            ' import being processed again, and it leaves other users' rows alone. ExecuteDataset
            ' is used here just to run the delete.
            SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "delete from Tmp_ImportSupplierRates where userId=@UserId", parasql)

            ' The bulk copy opens its own connection from the connection string, separate from the
            ' delete and the procedure call, so the three steps do not share a transaction.
            Using copy As New SqlBulkCopy(Utils.ConnectionString) With {
                .DestinationTableName = "Tmp_ImportSupplierRates"
            }
            ' Mappings are by column name, so the source DataTable must have each of these twelve
            ' columns or WriteToServer throws. Unmapped extra columns are not copied.
            copy.ColumnMappings.Add("AssetID", "AssetID")
            copy.ColumnMappings.Add("Cost", "Cost")
            copy.ColumnMappings.Add("Units", "Units")
            copy.ColumnMappings.Add("AttachmentName", "AttachmentName")
            copy.ColumnMappings.Add("Price", "Price")
            ' The delete above matches staging rows on this column, so rows must carry the same
            ' user id as the userid argument to be cleared on the user's next import.
            copy.ColumnMappings.Add("UserId", "UserId")
            copy.ColumnMappings.Add("RateType", "RateType")
            copy.ColumnMappings.Add("HireType", "HireType")
            copy.ColumnMappings.Add("AllInclude", "AllInclude")
            copy.ColumnMappings.Add("AssetTypes", "AssetTypes")
            copy.ColumnMappings.Add("ChargeDaysPerWeek", "ChargeDaysPerWeek")
            copy.ColumnMappings.Add("MinHire", "MinHire")

            ' All rows of the table are sent in one call, and the Using block then disposes the
            ' copier and its connection.
            copy.WriteToServer(data)
            End Using

            Dim parasql2(1) As SqlParameter
            parasql2(0) = New SqlParameter("@UserId", SqlDbType.Int, 4)
            parasql2(0).Direction = ParameterDirection.Input
            parasql2(0).Value = userid
            parasql2(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            parasql2(1).Direction = ParameterDirection.Input
            parasql2(1).Value = SupplierID
            ' This runs after the copy so the procedure sees the newly staged rows for this user
            ' and supplier.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spImportSupplierRate", parasql2)

            ' The method returns Nothing whenever it completes, and the imported results stay in
            ' the database.
            Return Nothing
        End Function
        '2013-10
        Public Shared Function SelectSupplierRates_By_SupplierMachineID(ByVal SupplierMachineID As Integer, ByVal RateTypeID As Integer, ByVal HireType As Integer) As SupplierRates
            ' This overload and the five-argument overload below call the same procedure with
            ' different parameter sets.
            Dim pars(2) As SqlParameter
            pars(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierMachineID
            pars(1) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4) : pars(1).Direction = ParameterDirection.Input : pars(1).Value = RateTypeID
            pars(2) = New SqlParameter("@HireType", SqlDbType.Int, 4) : pars(2).Direction = ParameterDirection.Input : pars(2).Value = HireType
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRates_Select_By_SupplierMachineID", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                ' Only the first row is mapped. Exceptions are dropped without logging and end in
                ' Nothing.
                Return New SupplierRates(ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        Public Shared Function SelectSupplierRates_By_SupplierMachineIDOnly(ByVal SupplierMachineID As Integer) As List(Of SupplierRates)
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierMachineID
            Dim lstSupplierRates As New List(Of SupplierRates)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRates_Select_By_SupplierMachineIDOnly", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                ' No rows returns Nothing rather than an empty list, so callers must check for
                ' Nothing before iterating.
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                For Each row As DataRow In ds.Tables(0).Rows
                    lstSupplierRates.Add(New SupplierRates(row))
                Next
                Return lstSupplierRates
            Catch ex As Exception

            End Try
            Return Nothing
        End Function
        'Explain: call sp get payrate of machine, filtered by docketnumber
        'Return: decimal
        Public Shared Function GetPayrateOfMachineByDocketID(DoctketID As Int64, MachineID As Int64) As Decimal
            Try
                ' The two ids are formatted into the statement text as whole numbers, and the
                ' scalar function's result is read back under the alias payrate.
                Dim sql As String = String.Format("Select dbo.GetPayrateOfMachineByDocketID({0},{1}) as payrate", DoctketID, MachineID)
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, Nothing)
                ' A DataSet with no table makes Tables(0) throw. That exception, and any from CDec
                ' such as on a DBNull payrate, is rethrown to the caller.
                If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                    Return CDec(ds.Tables(0).Rows(0)("payrate"))
                Else
                    ' Nothing in a Decimal function becomes 0, so a missing row and a zero pay
                    ' rate look the same.
                    Return Nothing
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ' Name	: SelectAllSupplierRates_By_SupplierID()
        ' REV NO. / Date
        '      #1 / 04-Oct-09
        Public Shared Function SelectAllSupplierRates_By_SupplierID(ByVal SupplierID As Integer) As DataSet
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRates_SelectAll_By_SupplierID", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                ' The whole DataSet is returned. Nothing covers both no rows and any error, and
                ' the error is not logged.
                Return ds
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        '2015-08-08 Get assetid, description, Price, description, attachmentname
        Public Shared Function getSupplierRates(SupplierID As Integer) As DataSet
            Dim parasql(1) As SqlParameter
            parasql(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            parasql(0).Direction = ParameterDirection.Input
            parasql(0).Value = SupplierID
            parasql(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parasql(1).Direction = ParameterDirection.Input
            ' The @mode value selects which result spSupplierRate produces, and this method always
            ' asks for the data result.
            parasql(1).Value = "data"

            ' There is no Try block or result check, so errors reach the caller and the DataSet
            ' comes back exactly as returned.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSupplierRate", parasql)
        End Function
        ' Name	: SelectAllSupplierRates_By_SupplierIDAndMachineID()
        ' REV NO. / Date
        '      #1 / 04-Oct-09
        Public Shared Function SelectAllSupplierRates_By_SupplierIDAndMachineID(ByVal SupplierID As Integer, ByVal MachineID As Integer) As DataSet
            Dim pars(1) As SqlParameter
            pars(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierID
            pars(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4) : pars(1).Direction = ParameterDirection.Input : pars(1).Value = MachineID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRates_SelectAll_By_SupplierIDAndMachineID", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                ' As with the supplier-only lookup, Nothing covers both no matching rows and an
                ' unlogged error.
                Return ds
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        ' Name	: DeleteAllSupplierRates_By_SupplierID()
        ' Explain:
        '  Returns  0: OK, -1: DB error
        ' REV NO. / Date
        '      #1 / 04-Oct-09
        Public Shared Function DeleteAllSupplierRates_By_SupplierID(ByVal SupplierID As Integer) As Integer
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierID
            Try
                ' The scalar result is ignored. The method returns 0 once the procedure runs
                ' without an exception, and -1 on any exception, which is not logged.
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierRates_DeleteAll_By_SupplierID", pars)
                Return 0
            Catch ex As Exception
            End Try
            Return -1
        End Function
        ' Name	: CheckSupplierRatesByRateType()
        ' Explain:
        '  Returns 0: Rate not found or DB Error, >0 times rate found
        ' REV NO. / Date
        '      #1 / 07-Jul-10
        Public Shared Function CheckSupplierRatesByRateType(ByVal RateTypeID As Integer) As Integer
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = RateTypeID
            Try
                ' CInt turns a null scalar into 0, and a logged exception also yields 0, so 0
                ' alone cannot tell an unused rate type from a failed query.
                Return CInt(SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierRates_CountByRateType", pars))
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return 0
        End Function
        ' Name	: DeleteAllSupplierRates_By_RateType()
        ' Explain:
        '  Returns  0: OK, -1: DB error
        ' REV NO. / Date
        '      #1 / 07-Jul-10
        Public Shared Function DeleteAllSupplierRates_By_RateType(ByVal RateTypeID As Integer) As Integer
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = RateTypeID
            Try
                ' The result is discarded. The method returns 0 on success and -1 on any
                ' exception, without logging.
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierRates_DeleteAll_By_RateType", pars)
                Return 0
            Catch ex As Exception
            End Try
            Return -1
        End Function
        ' Name	: SelectSupplierRates_By_SupplierMachineID()
        ' REV NO. / Date
        '      #1 / 07-Jul-10
        '      #2 / 2013-10-21 : add HireType Parameter
        Public Shared Function SelectSupplierRates_By_SupplierMachineID(ByVal SupplierMachineID As Integer, ByVal RateTypeID As Integer, ByVal HireType As Integer, ByVal AssetIDs As String, ByVal AttachmentsInclusive As Boolean) As SupplierRates
            ' Unlike the three-argument overload, this version also sends AssetIDs and
            ' AttachmentsInclusive to the same procedure. AssetIDs goes as VarChar with no set
            ' size.
            Dim pars(4) As SqlParameter
            pars(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierMachineID
            pars(1) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4) : pars(1).Direction = ParameterDirection.Input : pars(1).Value = RateTypeID
            pars(2) = New SqlParameter("@HireType", SqlDbType.Int, 4) : pars(2).Direction = ParameterDirection.Input : pars(2).Value = HireType
            pars(3) = New SqlParameter("@AssetIDs", SqlDbType.VarChar) : pars(3).Direction = ParameterDirection.Input : pars(3).Value = AssetIDs
            pars(4) = New SqlParameter("@AttachmentsInclusive", SqlDbType.Bit) : pars(4).Direction = ParameterDirection.Input : pars(4).Value = AttachmentsInclusive
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRates_Select_By_SupplierMachineID", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                Return New SupplierRates(ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
    End Class

    Public Class SupplierRateScreen
        Public Shared Function getSupplierAssets(SupplierID As Integer) As DataTable
            Dim parasql(1) As SqlParameter
            parasql(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parasql(0).Direction = ParameterDirection.Input
            parasql(0).Value = "supplierAssets"
            ' Here @Id carries the supplier id, whereas Edit sends the supplier as @SupplierId and
            ' uses @Id for the rate id.
            parasql(1) = New SqlParameter("@Id", SqlDbType.Int, 0)
            parasql(1).Direction = ParameterDirection.Input
            parasql(1).Value = SupplierID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSupplierRateScreen", parasql).Tables(0)
        End Function

        Public Shared Function Edit(SupplierID As Integer, SupplierRateId As Integer) As DataTable
            Dim parasql(2) As SqlParameter
            parasql(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parasql(0).Direction = ParameterDirection.Input
            parasql(0).Value = "edit"
            parasql(1) = New SqlParameter("@SupplierId", SqlDbType.Int)
            parasql(1).Direction = ParameterDirection.Input
            parasql(1).Value = SupplierID
            parasql(2) = New SqlParameter("@Id", SqlDbType.Int)
            parasql(2).Direction = ParameterDirection.Input
            parasql(2).Value = SupplierRateId
            ' Tables(0) is read without a check, so a result with no table throws to the caller.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSupplierRateScreen", parasql).Tables(0)
        End Function
    End Class
End Namespace
