' Reads and writes safety checklist data in SQL Server through the Data Application Block's
' SqlHelper, with each method opening its own call on Utils.ConnectionString. Most methods call
' the spSafetyChecklist procedure and choose the operation with a fixed @mode string, so the mode
' text must match what that procedure expects. Questions are saved through save_SafetyChecklist
' and type-of-work checklists through save_TypeOfWorkSafetyCheckList; both return the new or
' updated row's Id. No state is held between calls; every method is Shared and builds its own
' parameter array.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SafetyChecklist

    Public Shared Function getTypeOfWorks() As DataTable
        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "typeofworks"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)

        ' A call that returns no result set gives Nothing rather than an empty table, so callers
        ' must check for Nothing before reading rows.
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        Else

            Return Nothing

        End If
    End Function
    ''' <summary>
    ''' The whole DataSet is returned unchanged, so a caller can read every result set the
    ''' "TypeOfWorkSafetyCheckList" mode produces, not just the first.
    ''' </summary>
    Public Shared Function getTypeOfWorkSafetyCheckList(ByVal TypeOfWorkId As Integer) As DataSet
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = TypeOfWorkId

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "TypeOfWorkSafetyCheckList"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)
    End Function

    ''' <summary>
    ''' The answer comes from the isMandatory column of the first row and is converted to Boolean
    ''' when it is returned.
    ''' </summary>
    Public Shared Function hasMandatory(ByVal BookingId As Integer) As Boolean
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "hasMandatory"

        params(1) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)

        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("isMandatory")
            Else

                ' In a function declared As Boolean, Nothing converts to False, so a booking with
                ' no rows reads as "not mandatory".
                Return Nothing
            End If

        Else

            ' As above, a missing result set also gives False.
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' TypeOfWorkId arrives as a Long but is sent in an Int parameter, so its value has to fit in
    ''' the Int range.
    ''' </summary>
    Public Shared Function booking_checklist(ByVal BookingId As Integer, ByVal TypeOfWorkId As Long) As DataTable
        Dim params(2) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "booking_checklist"

        params(1) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingId

        params(2) = New SqlClient.SqlParameter("@TypeOfWorkId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = TypeOfWorkId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)


        ' Only the first result set is used, and it is read without a count check, so this mode is
        ' expected to always return at least one table.
        Return ds.Tables(0)
    End Function
    Public Shared Function getList() As DataTable
        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "List"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)


        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The new position is written with ExecuteNonQuery and nothing is read back; the argument
    ''' order is display order first, then id.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim params(2) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder

        params(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "DisplayOrder"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)

    End Sub

    Public Shared Function getById(Id As Integer) As DataRow
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "byid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)


        ' Only the first matching row is returned, and Nothing means no checklist item has that
        ' Id.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)

        Else

            Return Nothing

        End If
    End Function
    ''' <summary>
    ''' The answer comes back as text in the msg column of the first row, not as a flag, so callers
    ''' interpret the message string themselves.
    ''' </summary>
    Public Shared Function candelete(Id As Integer) As String
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "can_delete"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)

        Return ds.Tables(0).Rows(0)("msg").ToString

    End Function

    ''' <summary>
    ''' Inserts or updates a question through save_SafetyChecklist and returns the Id column of the
    ''' first row it sends back. TypeOfWorkSafetyCheckListId ties the question to a type-of-work
    ''' checklist.
    ''' </summary>
    Public Shared Function save(Id As Integer, Question As String, userId As Integer, DisplayOrder As Integer, isMandatory As Boolean, TypeOfWorkSafetyCheckListId As Long) As Integer
        Dim params(5) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        ' A size of -1 declares NVarChar(max), so long question text is sent in full.
        params(1) = New SqlClient.SqlParameter("@Question", SqlDbType.NVarChar, -1)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Question

        params(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        params(3) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = DisplayOrder

        params(4) = New SqlClient.SqlParameter("@isMandatory", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = isMandatory

        params(5) = New SqlClient.SqlParameter("@TypeOfWorkSafetyCheckListId", SqlDbType.BigInt)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = TypeOfWorkSafetyCheckListId

        ' The Id value is converted implicitly to Integer, so it has to fit in that range even
        ' though other methods send Ids as BigInt.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_SafetyChecklist", params).Tables(0).Rows(0)("Id")
    End Function


    ''' <summary>
    ''' Saves the link between a type of work and a checklist, with isDefault sent as a Bit, and
    ''' returns the resulting Id from the first row.
    ''' </summary>
    Public Shared Function saveTypeOfWorkSafetyCheckList(Id As Integer, TypeOfWorkId As Integer, isDefault As Boolean, userId As Integer) As Integer
        Dim params(3) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@TypeOfWorkId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = TypeOfWorkId

        params(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId


        params(3) = New SqlClient.SqlParameter("@isDefault", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = isDefault

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_TypeOfWorkSafetyCheckList", params).Tables(0).Rows(0)("Id")
    End Function

    ''' <summary>
    ''' Deletes by Id with the "delete" mode; the call itself does not run the can_delete check.
    ''' </summary>
    Public Shared Sub Delete(Id As Long)
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)
    End Sub

    Public Shared Sub save_BookingSafetyCheckList(ByVal bookingId As Integer, ByVal selectedIds As String)

        Dim params(2) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingId

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "save_BookingSafetyCheckList"

        params(2) = New SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = selectedIds

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSafetyChecklist", params)


    End Sub

End Class
End Namespace
