Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Kanban
    Public Shared Function getDataByPeriod(fromDate As DateTime, toDate As DateTime) As DataSet
        ' The VB bound is the last index, so (2) gives three slots, one for each parameter filled
        ' below.
        Dim SQLParams(2) As SqlClient.SqlParameter

        ' The mode text has to match a mode the procedure recognises, because only the mode value
        ' tells the three calls apart.
        SQLParams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "period"

        SQLParams(1) = New SqlClient.SqlParameter("@fromDate", SqlDbType.DateTime)
        SQLParams(1).Direction = ParameterDirection.Input
        ' Both dates are required here. SQL datetime starts at 1753, so an unset DateTime (year 1)
        ' fails when the command runs.
        SQLParams(1).Value = fromDate

        SQLParams(2) = New SqlClient.SqlParameter("@toDate", SqlDbType.DateTime)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = toDate


        ' SqlHelper.ExecuteDataset runs the procedure on Utils.ConnectionString with these three
        ' parameters and hands back the filled DataSet, so every result table the procedure
        ' selects reaches the caller.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procKanban", SQLParams)

    End Function


    Public Shared Function getData_BySupplier(SupplierId As Integer, Optional fromDate As DateTime? = Nothing, Optional toDate As DateTime? = Nothing) As DataSet

        ' There are four slots because @supplierId comes in addition to the mode and the two
        ' dates.
        Dim SQLParams(3) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "bysupplier"

        SQLParams(1) = New SqlClient.SqlParameter("@supplierId", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = SupplierId

        SQLParams(2) = New SqlClient.SqlParameter("@fromDate", SqlDbType.DateTime)
        SQLParams(2).Direction = ParameterDirection.Input
        ' An omitted date is sent as SQL NULL rather than left out, so the procedure always
        ' receives both date parameters.
        If fromDate.HasValue Then
            ' Only a date that has a value reaches this branch, so the parameter gets a real
            ' DateTime rather than an empty nullable.
            SQLParams(2).Value = fromDate
        Else
            SQLParams(2).Value = DBNull.Value
        End If

        SQLParams(3) = New SqlClient.SqlParameter("@toDate", SqlDbType.DateTime)
        SQLParams(3).Direction = ParameterDirection.Input
        If toDate.HasValue Then
            SQLParams(3).Value = toDate
        Else
            SQLParams(3).Value = DBNull.Value
        End If


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procKanban", SQLParams)

    End Function

    Public Shared Function getData_ByCustomer(customerId As Integer, Optional fromDate As DateTime? = Nothing, Optional toDate As DateTime? = Nothing) As DataSet
        Dim SQLParams(3) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "bycustomer"

        SQLParams(1) = New SqlClient.SqlParameter("@customerId", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = customerId

        SQLParams(2) = New SqlClient.SqlParameter("@fromDate", SqlDbType.DateTime)
        SQLParams(2).Direction = ParameterDirection.Input
        If fromDate.HasValue Then
            SQLParams(2).Value = fromDate
        Else
            SQLParams(2).Value = DBNull.Value
        End If

        SQLParams(3) = New SqlClient.SqlParameter("@toDate", SqlDbType.DateTime)
        SQLParams(3).Direction = ParameterDirection.Input
        If toDate.HasValue Then
            SQLParams(3).Value = toDate
        Else
            SQLParams(3).Value = DBNull.Value
        End If


        ' The same procedure is called as in the other two functions, and only the mode and id
        ' parameter differ.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procKanban", SQLParams)
    End Function
End Class
End Namespace
