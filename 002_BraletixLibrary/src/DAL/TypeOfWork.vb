' Manages work types and their links to customers and supplier contacts. Every link operation
' calls the procTypeOfWorks stored procedure, passing the owner's id as @Id and a @mode string
' that selects the action, so the procedure decides what each mode does and this class only
' packages parameters. The work-type list itself is read, reordered, looked up and deleted with
' parameterized SQL on TypeOfWorks, and it is saved through Save_TypeOfWork. Customer links are
' read and written in one call each, using a string of selected ids. Supplier-contact links are
' sent with a selected-ids string under a delete mode, and they are saved one work type at a time
' with a rating.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class TypeOfWork


    Public Shared Function getCustomerTypeOfWorks(customerId As Int64) As DataTable

        Dim SQLParams(1) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = customerId

        SQLParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = "CustomerTypeOfWork"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTypeOfWorks", SQLParams).Tables(0)

    End Function

    ''' <summary>
    ''' selectedIds goes to the procedure unchanged as one VarChar value, so its format is whatever
    ''' procTypeOfWorks parses. Nothing is split or checked here, and an empty string is sent as it
    ''' is.
    ''' </summary>
    Public Shared Sub saveCustomerTypeOfWorks(customerId As Int64, selectedIds As String)

        Dim SQLParams(2) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = customerId

        SQLParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = "SaveCustomerTypeOfWork"

        SQLParams(2) = New SqlClient.SqlParameter("@selectedIds", SqlDbType.VarChar)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = selectedIds

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTypeOfWorks", SQLParams)

    End Sub

#Region "SupplierContact"


    Public Shared Function getSuppliertContactTypeOfWorks(SupplierContactId As Int64) As DataTable

        Dim SQLParams(1) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = SupplierContactId

        SQLParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = "SupplierContactTypeOfWork"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTypeOfWorks", SQLParams).Tables(0)

    End Function


    ''' <summary>
    ''' This passes a selected-ids string in the same single-VarChar form as
    ''' saveCustomerTypeOfWorks, under the mode deleteSupplierContactTypeOfWork.
    ''' </summary>
    Public Shared Sub deleteSuppliertContactTypeOfWorks(SupplierContactId As Int64, selectedIds As String)

        Dim SQLParams(2) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = SupplierContactId

        SQLParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = "deleteSupplierContactTypeOfWork"

        SQLParams(2) = New SqlClient.SqlParameter("@selectedIds", SqlDbType.VarChar)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = selectedIds

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTypeOfWorks", SQLParams)

    End Sub

    ''' <summary>
    ''' Each call sends one work type and its rating, so saving links to three work types for a
    ''' contact takes three calls and three database round trips.
    ''' </summary>
    Public Shared Sub saveSupplierContactTypeOfWorks(SupplierContactId As Int64, TypeOfWorkId As Int64, Rating As Decimal)

        Dim SQLParams(3) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = SupplierContactId

        SQLParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = "SaveSupplierContactTypeOfWork"

        SQLParams(2) = New SqlClient.SqlParameter("@TypeOfWorkId", SqlDbType.BigInt)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = TypeOfWorkId

        ' Rating is sent as SqlDbType.Decimal, so a fractional value such as 4.5 is passed as it
        ' is rather than as a whole number.
        SQLParams(3) = New SqlClient.SqlParameter("@Rating", SqlDbType.Decimal)
        SQLParams(3).Direction = ParameterDirection.Input
        SQLParams(3).Value = Rating

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTypeOfWorks", SQLParams)

    End Sub

#End Region


    Public Shared Function getTypeOfWorks() As DataTable
        ' Unlike Manufacturer.getList, rows are sorted by Name rather than by displayOrder, even
        ' though UpdateOrd maintains a displayOrder column. Each row also gets a computed changed
        ' bit set to 0.
        Dim SQLQuery As String = "select * , cast(0 as bit) as changed from TypeOfWorks order by Name"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, SQLQuery).Tables(0)

    End Function

    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Int64)

        Dim SQLParams(1) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        SQLParams(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = displayOrder

        Dim sqlQuery As String = "update TypeOfWorks set displayOrder=@displayOrder where Id=@Id"
        ' This updates one row by Id, and an unknown Id changes nothing and raises no error.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqlQuery, SQLParams)

    End Sub

    Public Shared Function getByID(ID As Integer) As DataRow

        Dim SQLParams(0) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = ID

        ' The Integer ID widens to the BigInt parameter, and when nothing matches the method
        ' returns Nothing.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from TypeOfWorks where ID=@ID", SQLParams)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    Public Shared Sub Delete(id As Int64)

        Dim SQLParams(0) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        ' This is a single delete by id, and deleting an id that does not exist is not an error.
        Dim sql As String = "delete from TypeOfWorks where id=@id"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, SQLParams)

    End Sub

    Public Shared Function Save(ByRef Id As Int64, ByVal Name As String, DisplayOrder As Integer,
                                UpdatedBy As Integer) As Boolean
        Dim SQLParams(3) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = Id

        SQLParams(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = Name

        SQLParams(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = DisplayOrder

        SQLParams(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        SQLParams(3).Direction = ParameterDirection.Input
        SQLParams(3).Value = UpdatedBy

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_TypeOfWork", SQLParams)
        ' The id is read from the first row of Save_TypeOfWork's first result set into the
        ' caller's Id. An empty result throws before Return True, so the Boolean result is True
        ' whenever the call returns normally.
        Id = ds.Tables(0).Rows(0)("id")

        Return True

    End Function

End Class
End Namespace
