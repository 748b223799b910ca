' Inserts one buy-back detail row through the EstimationBuyBackDetail_Insert stored procedure and
' hands the new row's ID back to the caller. The method packs its arguments into SQL parameters,
' runs the procedure via SqlHelper, then copies the output ID into the ByRef argument.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class EstimationBuyBackDetail

    Public Shared Function EstimationBuyBackDetail_Insert(BuyBackID As Integer, MaterialTypeID As Long, Quantity As Double, Solid As Double, CMTRS As Double, Rate As Double, ByRef BuyBackDetailID As Integer) As Integer
        Dim params(6) As SqlParameter

        params(0) = New SqlParameter("@BuyBackID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BuyBackID

        ' MaterialTypeID arrives as Long but is sent as Int, so its value must fit the Int range.
        params(1) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MaterialTypeID

        params(2) = New SqlParameter("@Quantity", SqlDbType.Decimal)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Quantity

        params(3) = New SqlParameter("@Solid", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Solid

        params(4) = New SqlParameter("@CMTRS", SqlDbType.Decimal)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = CMTRS

        params(5) = New SqlParameter("@Rate", SqlDbType.Decimal)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Rate

        ' InputOutput sends the caller's current value in and lets the procedure overwrite it.
        params(6) = New SqlParameter("@BuyBackDetailID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.InputOutput
        params(6).Value = BuyBackDetailID

        Try
            Call SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationBuyBackDetail_Insert", params)

            ' Read only after the call, since output values are filled when the procedure
            ' finishes; the scalar result is ignored.
            BuyBackDetailID = params(6).Value

            ' Zero means success; failures leave as exceptions before BuyBackDetailID is assigned.
            Return 0

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
End Namespace
