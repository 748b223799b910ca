' Inserts one variation detail row, holding pay rate, charge rate and margin for a material type,
' through the EstimationVariationDetail_Insert stored procedure and returns its new ID through a
' ByRef argument. Parameters are built in order, the procedure runs via SqlHelper, and the output
' parameter is read back afterwards.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class EstimationVariationDetail

    Public Shared Function EstimationVariationDetail_Insert(VariationID As Integer, MaterialTypeID As Long, PayRate As Double, ChargeRate As Double, Margin As Double, ByRef VariationDetailID As Integer) As Integer
        Dim params(6) As SqlParameter

        params(0) = New SqlParameter("@VariationID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = VariationID

        params(1) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MaterialTypeID

        params(2) = New SqlParameter("@PayRate", SqlDbType.Decimal)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = PayRate

        params(3) = New SqlParameter("@ChargeRate", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = ChargeRate

        params(4) = New SqlParameter("@Margin", SqlDbType.Decimal)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Margin

        ' Index 5 carries the detail ID both ways: the caller's value goes in, the procedure's
        ' value comes back.
        params(5) = New SqlParameter("@VariationDetailID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = VariationDetailID

        Try
            Call SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationVariationDetail_Insert", params)

            ' Read after the call because output values exist only once the procedure has run; the
            ' scalar result is unused.
            VariationDetailID = params(5).Value

            ' Returns 0 on success; errors propagate as exceptions, leaving VariationDetailID
            ' unchanged.
            Return 0

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
End Namespace
