Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
Public Class BookingEquipmentTypes
    ''' <summary>
    ''' Fetches the single detail row keyed by detailId. Callers must check the result for Nothing
    ''' before reading rows.
    ''' </summary>
    Public Shared Function getDetail(detailId As Long) As DataTable
        ' VB array bounds are upper indices, so prms(1) holds two parameters, at indices 0 and 1.
        Dim prms(1) As SqlParameter
        prms(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = detailId

        ' No size is given for this VarChar, so SqlParameter infers it from the length of the mode
        ' string assigned below.
        prms(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "get_BookingEquipmentType_detail"

        ' Each call builds a new DataSet from Utils.ConnectionString; nothing is cached, so
        ' repeated calls go back to the database.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                        CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)
        ' Only this getter guards against a missing result set and returns Nothing; the other
        ' getters index Tables(0) directly and throw instead.
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        ' Reached only when the procedure returned zero result sets.
        Return Nothing
    End Function

    ''' <summary>
    ''' Both bookingId and SupplierId are sent with mode "show"; Tables(0) must exist or this
    ''' throws.
    ''' </summary>
    Public Shared Function getBookingEquipmentTypes(bookingId As Long, SupplierId As Long) As DataTable
        ' Parameters are matched by name, so their order in this array does not matter to the
        ' procedure.
        Dim prms(2) As SqlParameter
        prms(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = bookingId

        prms(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "show"

        prms(2) = New SqlParameter("@SupplierId", SqlDbType.BigInt)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = SupplierId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                        CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Uses mode "show_assign" with only bookingId and no supplier filter, unlike
    ''' getBookingEquipmentTypes.
    ''' </summary>
    Public Shared Function getBookingEquipment(bookingId As Long) As DataTable
        Dim prms(1) As SqlParameter
        prms(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = bookingId

        prms(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "show_assign"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                        CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)
        ' Tables(0) is indexed directly, so a call that returns no result set throws instead of
        ' returning Nothing.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' AssignedSupplierEquipmentId is an Integer sent as BigInt, so only values in the Int32 range
    ''' can be assigned here.
    ''' </summary>
    Public Shared Sub save_Assign(DetailId As Long, AssignedSupplierEquipmentId As Integer, userId As Integer)

        ' Four parameters are sent, at indices 0 to 3.
        Dim prms(3) As SqlParameter
        prms(0) = New SqlParameter("@DetailId", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = DetailId

        prms(1) = New SqlParameter("@AssignedSupplierEquipmentId", SqlDbType.BigInt)
        prms(1).Direction = Data.ParameterDirection.Input
        ' The Integer widens to a Long without loss, so any Int32 value fits the BigInt parameter.
        prms(1).Value = AssignedSupplierEquipmentId

        prms(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = "save_assign"

        ' userId is sent as Int, while every id parameter in this class is sent as BigInt.
        prms(3) = New SqlParameter("@userId", SqlDbType.Int)
        prms(3).Direction = Data.ParameterDirection.Input
        prms(3).Value = userId

        ' The row count from ExecuteNonQuery is discarded, so callers cannot tell whether any row
        ' changed. Database errors reach the caller as exceptions.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, _
                                                CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)

    End Sub


    ''' <summary>
    ''' EquipmentTypeId and Quantity are passed as given, with no zero or range check here; any
    ''' validation is left to the procedure.
    ''' </summary>
    Public Shared Sub save(bookingId As Long, EquipmentTypeId As Integer, Quantity As Integer)
        ' Here @Mode is the last entry, not the second; this is harmless because parameters are
        ' bound by name.
        Dim prms(3) As SqlParameter
        prms(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = bookingId

        prms(1) = New SqlParameter("@EquipmentTypeId", SqlDbType.BigInt)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = EquipmentTypeId

        prms(2) = New SqlParameter("@Quantity", SqlDbType.Int)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = Quantity

        prms(3) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(3).Direction = Data.ParameterDirection.Input
        prms(3).Value = "save"
        ' As in save_Assign, nothing is returned, so a mode the procedure ignores fails silently.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)


    End Sub

    ''' <summary>
    ''' EquipmentTypeID is widened from Integer to BigInt to match the procedure's parameter.
    ''' </summary>
    Public Shared Function getSupplierEquipment(bookingId As Long, EquipmentTypeID As Integer) As DataTable
        ' Sends bookingId and EquipmentTypeID with mode "SupplierEquipment" and returns the first
        ' result set.
        Dim prms(2) As SqlParameter
        prms(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = bookingId

        prms(1) = New SqlParameter("@EquipmentTypeID", SqlDbType.BigInt)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = EquipmentTypeID

        prms(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = "SupplierEquipment"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                        CommandType.StoredProcedure, "spBookingEquipmentTypes", prms)
        ' There is no check on the table count, so an empty DataSet throws here.
        Return ds.Tables(0)
    End Function


End Class
End Namespace
