' Docket data-access helpers that each build SqlParameter arrays, run one stored procedure or text
' query through SqlHelper against Utils.ConnectionString, and either change rows or return Docket
' objects, a DataSet, a docket id or a list of docket numbers. No state is shared between methods
' and no call order is needed, since every method opens its own command from the connection
' string. Failure handling differs by method: some log the exception and return Nothing or 0, some
' rethrow it, and some have no Try at all. Callers must check for Nothing as well as for empty
' lists or sets, because the list and DataSet readers differ in which one they return when no rows
' match.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Partial Public Class DocketExtended

    Public Shared Sub Docket_ReflectRelatedTables(SourceID As Long, ByVal DocketID As Long, ByVal ListOfBookingMaterialIDs As String, ByVal ListOfAttachmentIDs As String, ByVal ListOfDocketItemIDs As String, ByVal userid As Integer)
        ' In VB, Dim params(5) creates six elements, indices 0 to 5, so adding a parameter means
        ' raising this bound as well as filling the new slot.
        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SourceID

        params(1) = New SqlParameter("@ListOfBookingMaterialIDs", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ListOfBookingMaterialIDs

        params(2) = New SqlParameter("@ListOfAttachmentIDs", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ListOfAttachmentIDs

        params(3) = New SqlParameter("@ListOfDocketItemIDs", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = ListOfDocketItemIDs

        params(4) = New SqlParameter("@DocketID", SqlDbType.BigInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = DocketID

        params(5) = New SqlParameter("@user", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = userid

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ReflectRelatedTables", params)
    End Sub

    ''' <summary>
    ''' Returns True only when a Docket row with this id exists and its joined Booking has
    ''' isSingleLine = 1. The query selects a constant, so only the row count matters. An unknown
    ''' docket id or a multi-line booking gives False.
    ''' </summary>
    Public Shared Function isDocketSingleLine(docketid As Integer) As Boolean
        ' The integer id is formatted straight into the SQL text as a number, so this command
        ' carries no parameters.
        Dim Sql As String = String.Format("select 1 from Docket v inner join Booking v1 on v.BookingID=v1.BookingID where v.DocketID={0} and v1.isSingleLine=1", docketid)

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, Sql)
            If (ds.Tables(0).Rows.Count > 0) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Rethrows, so a caller sees database failures here, unlike the Remove methods below,
            ' which only log them.
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Clears sale and purchase information by docket number. Any error is logged and not rethrown,
    ''' so the caller carries on as if the removal succeeded.
    ''' </summary>
    Public Shared Sub RemoveAllSalePurchaseByDocketNum(DocketNum As String)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketNumber", SqlDbType.VarChar, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketNum

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "RemoveSalePurchaseInformation", params)
        Catch ex As Exception
            Errors.LogError.Write("RemoveAllSalePurchaseByDocketNum::" + ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same log-and-continue handling as the docket-number variant, but keyed by booking. The Long
    ''' id goes into an Int parameter, so it must fit in 32 bits or setting the value will fail.
    ''' That failure would be caught and logged.
    ''' </summary>
    Public Shared Sub RemoveSalePurchaseInformation_ByBookingID(BookingID As Long)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "RemoveSalePurchaseInformation_ByBookingID", params)
        Catch ex As Exception
            Errors.LogError.Write("RemoveSalePurchaseInformation_ByBookingID::" + ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the Docket_RemoveForBilling procedure for a booking. Errors are logged and swallowed,
    ''' so callers cannot tell whether any dockets were removed.
    ''' </summary>
    Public Shared Sub RemoveDocketByBookingID(BookingID As Long)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_RemoveForBilling", params)
        Catch ex As Exception
            Errors.LogError.Write("RemoveDocketByBookingID ::" + ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a booking's docket number, recording the user id. Exceptions are rethrown to the
    ''' caller, so a failed update is not silent.
    ''' </summary>
    Public Shared Sub UpdateDocketNumberByBookingID(BookingID As Integer, DocketNumber As String, userId As Integer)
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@DocketNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DocketNumber

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_UpdateDocketNumber_ByBookingID", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the docket number on a booking. userId is a Long bound to an Int parameter, so values
    ''' beyond the 32-bit range fail when the value is set. Errors are rethrown.
    ''' </summary>
    Public Shared Sub RemoveDocketNumFromBooking(BookingID As Integer, userId As Long)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userId

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_RemoveDocketNum", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes GST and Total on the docket that owns the given item, from the sum of Price*Unit
    ''' over all of that docket's items. Example: items 2 × 10.00 and 1 × 5.005 sum to 25.005,
    ''' rounded to 25.01. GST is then 2.501 and Total is 27.511, because the GST itself is not
    ''' rounded.
    ''' </summary>
    Public Shared Sub UpdateDocketTotalByDocketItemID(DocketItemID As Integer)
        ' The 0.1 multiplier fixes GST at ten percent of the rounded item amount. isnull turns a
        ' missing amount into 0 for both columns.
        Dim query = "update v set v.gst = isnull(amount*0.1,0),v.Total = isnull(amount,0) + isnull(amount*0.1,0)"
        ' The left join keeps the docket even when it has no items. In that case amount is null,
        ' and GST and Total are both set to 0 rather than left unchanged.
        query += " from Docket v left join (select DocketID, round(sum(Price*Unit),2) as amount from DocketItem group by DocketID) v1 on v.DocketID = v1.DocketID "
        ' The subquery finds the item's docket. If the item id does not exist, it yields null, the
        ' where clause matches nothing, and no row is updated. There is no Try, so SQL errors
        ' reach the caller.
        query += String.Format(" where v.docketid=(select top 1 DocketID from DocketItem where DocketItemID={0}) ", DocketItemID)

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query)
    End Sub

    ''' <summary>
    ''' Returns Nothing both when no docket matches the number and booking and when the call fails
    ''' (the failure is logged). A non-empty list therefore always has at least one Docket.
    ''' </summary>
    Public Shared Function SelectAllDocketsByDocketNum(ByVal DocketNum As String, ByVal BookingID As Integer) As List(Of Docket)
        Dim companies As New List(Of Docket)

        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@DocketNumber", SqlDbType.VarChar, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketNum

        params(1) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingID

        Try
            ' The Using block disposes the DataSet on exit. The Docket objects are built from the
            ' rows first, so the returned list stays usable.
            Using dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_Select_ByDocketNumberBookingID", params)

                If dataSet Is Nothing OrElse dataSet.Tables.Count = 0 _
                OrElse dataSet.Tables(0).Rows.Count = 0 Then
                    Return Nothing
                End If

                For Each row As DataRow In dataSet.Tables(0).Rows
                    ' Each row is mapped through the Docket(DataRow) constructor, so column names
                    ' expected there must match what this procedure returns.
                    companies.Add(New Docket(row))
                Next
            End Using

            Return companies
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Follows the same Nothing-on-empty-or-error convention as SelectAllDocketsByDocketNum,
    ''' filtered by booking and customer through the Docket_SelectSecondDocketBy_BookingID
    ''' procedure.
    ''' </summary>
    Public Shared Function Docket_SelectSecondDocketBy_BookingID_Customer(BookingID As Long, CustomerID As Long) As List(Of Docket)
        Dim companies As New List(Of Docket)

        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID

        Try
            Using dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectSecondDocketBy_BookingID", params)

                If dataSet Is Nothing OrElse dataSet.Tables.Count = 0 _
                OrElse dataSet.Tables(0).Rows.Count = 0 Then
                    Return Nothing
                End If

                For Each row As DataRow In dataSet.Tables(0).Rows
                    companies.Add(New Docket(row))
                Next
            End Using

            Return companies
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike the readers above, there is no Try and no empty check. No rows gives an empty list,
    ''' not Nothing, and a database error propagates. Tables(0) assumes the procedure returns at
    ''' least one result set.
    ''' </summary>
    Public Shared Function Docket_SelectDocketBy_BookingID(BookingID As Long) As List(Of Docket)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Dim companies As New List(Of Docket)

        Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectDocketBy_BookingID", params)

        For Each row As DataRow In dataSet.Tables(0).Rows
            companies.Add(New Docket(row))
        Next

        Return companies
    End Function

    ''' <summary>
    ''' Reads dockets linked to a purchase through the shared spPurchaseInvoice procedure. Errors
    ''' propagate and no rows yields an empty list.
    ''' </summary>
    Public Shared Function Docket_SelectDocketBy_PurchaseId(PurchaseID As Long) As List(Of Docket)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PurchaseID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' The fixed mode string is sent with every call from here. The result set produced for
        ' that mode is read as docket rows.
        params(1).Value = "select_dockets"

        Dim companies As New List(Of Docket)

        Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)

        For Each row As DataRow In dataSet.Tables(0).Rows
            companies.Add(New Docket(row))
        Next

        Return companies
    End Function

    ''' <summary>
    ''' Despite the name, returns a whole Docket, built from the first row only. Extra rows are
    ''' ignored. It returns Nothing when no row matches or when the call fails, and failures are
    ''' logged.
    ''' </summary>
    Public Shared Function GetDocketIDFromBookingIDAndCustomerID(BookingID As Integer, CustomerID As Integer) As Docket
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID

        Try
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_Select_ByBookingAndCustomerID", params)
            If (Not dataSet Is Nothing AndAlso dataSet.Tables(0).Rows.Count > 0) Then
                For Each row As DataRow In dataSet.Tables(0).Rows
                    ' Returning inside the loop ends it on the first row, which is how only one
                    ' Docket is produced.
                    Return New Docket(row)
                Next
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the DocketID of the first matching row. 0 means both "not found" and "failed", so
    ''' callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function GetDocketIDFromDocketNumber(docketNumber As String) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketNumber", SqlDbType.NVarChar, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = docketNumber

        Try
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_Select_ByDocketNumber", params)
            If (Not dataSet Is Nothing AndAlso dataSet.Tables(0).Rows.Count > 0) Then
                For Each row As DataRow In dataSet.Tables(0).Rows
                    Dim dk As Docket = New Docket(row)
                    Return dk.DocketID
                Next
            End If

            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so the result is an Object holding either a List(Of Docket) or
    ''' Nothing. Callers need to cast it. Nothing is returned for no rows and for logged errors.
    ''' </summary>
    Public Shared Function GetAllDocketsByCustomerAndOrder(customerID As Integer, orderNum As String)
        Dim params(1) As SqlParameter
        Dim Dockets As New List(Of Docket)
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = customerID

        params(1) = New SqlParameter("@CustOrderNum", SqlDbType.NVarChar, 40)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = orderNum

        Try
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ByCustomerIDAndOrderNum", params)
            If (Not dataSet Is Nothing AndAlso dataSet.Tables(0).Rows.Count > 0) Then
                For Each row As DataRow In dataSet.Tables(0).Rows
                    Dim dk As Docket = New Docket(row)
                    If Not dk Is Nothing Then
                        Dockets.Add(dk)
                    End If
                Next
                Return Dockets
            End If
            Return Nothing
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the DataSet only when it has at least one table with at least one row. Otherwise it
    ''' returns Nothing, including after a logged error, so callers never receive an empty set. The
    ''' other ForManage variants below follow the same three checks.
    ''' </summary>
    Public Shared Function SelectAllDocket_ForManage() As DataSet

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage")

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Filters the manage list by docket number, declared as a 10-character NVarChar parameter. It
    ''' returns Nothing for no rows or errors, as in SelectAllDocket_ForManage.
    ''' </summary>
    Public Shared Function SelectAllDocket_ForManage_ByDocketNum(ByVal DocketNumber As String) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketNum", SqlDbType.NVarChar, 10)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketNumber
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByDocketNum", params)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Adds a date range to the docket-number filter. Both bounds are passed as given, and any rule
    ''' on inclusive ends is left to the procedure.
    ''' </summary>
    Public Shared Function SelectAllDocket_ForManage_ByDocketNumDateRange(ByVal DocketNumber As String, ByVal fromDate As Date, ByVal toDate As Date) As DataSet
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@DocketNum", SqlDbType.NVarChar, 10)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketNumber
        params(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = fromDate
        params(2) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = toDate

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByDocketNumDateRange", params)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same manage-list contract, filtered by customer name of up to 255 characters.
    ''' </summary>
    Public Shared Function SelectAllDocket_ForManage_ByCustomerName(ByVal CustomerName As String) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerName", SqlDbType.NVarChar, 255)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerName

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByCustomerName", params)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function
    Public Shared Function SelectAllDocketNumbersBySaleID(SaleID As Integer) As List(Of String)
        Dim res As New List(Of String)
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SaleID

        Dim sql As String = "select v2.DocketNum "
        sql += " FROM SaleItem v Inner Join DocketItem v1 on v.DockeItemtID = v1.DocketItemID "
        sql += " inner join Docket v2 on v2.DocketID = v1.DocketID"
        sql += " where v.SaleID=@SaleID "
        sql += " Group by v2.DocketNum"

        ' There is no Try, so errors propagate. A sale with no linked items gives an empty list.
        Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, params)
        For Each row As DataRow In dataSet.Tables(0).Rows
            res.Add(row("DocketNum").ToString)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Unlike the ForManage readers, this returns the DataSet even when it has no rows. Nothing
    ''' appears only after a logged error.
    ''' </summary>
    Public Shared Function SelectAllDocket_ByBookingID(BookingID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ByBookingID", params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Combines the customer-name filter with a date range. It returns Nothing for no rows or
    ''' errors, like the other ForManage variants.
    ''' </summary>
    Public Shared Function SelectAllDocket_ForManage_ByCustomerNameDateRange(ByVal CustomerName As String, ByVal fromDate As Date, ByVal toDate As Date) As DataSet
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@CustomerName", SqlDbType.NVarChar, 255)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerName
        params(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = fromDate
        params(2) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = toDate

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByCustomerNameDateRange", params)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

End Class
End Namespace
