Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL
Public Class AdvancedSearh

    ''' <summary>
    ''' Only the first result set is returned. Any further tables the procedure sends are dropped.
    ''' </summary>
    Public Shared Function customerList() As DataTable
        ' In VB the array bound is the upper index, so (0) gives exactly one slot, holding @mode.
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        ' This mode string is the only thing that makes the same procedure return customers rather
        ' than another list.
        parameters(0).Value = "Customer"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        ' If the procedure sends no result set, Tables(0) throws instead of returning an empty
        ' table.
        customerList = ds.Tables(0)
    End Function
    Public Shared Function supplierList() As DataTable
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "Supplier"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        supplierList = ds.Tables(0)
    End Function
    Public Shared Function supplierContacts(ByVal supplierIds As String) As DataTable
        ' Bound 1 gives two slots: @mode and @Ids.
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "SupplierContact"
        parameters(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        ' The ids go as a single VarChar string, so how they are separated and parsed is decided
        ' by the procedure, not here.
        parameters(1).Value = supplierIds

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        supplierContacts = ds.Tables(0)
    End Function
    Public Shared Function machineByOperators(ByVal SupplierContactIds As String) As DataTable
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "machine_by_operator"
        parameters(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        ' Same single-string convention as supplierContacts, here carrying contact ids.
        parameters(1).Value = SupplierContactIds

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        machineByOperators = ds.Tables(0)
    End Function

    ''' <summary>
    ''' The mode is lower case here and in machineList, so the procedure's mode matching decides
    ''' whether case matters.
    ''' </summary>
    Public Shared Function attachments() As DataTable
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "attachment"


        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        attachments = ds.Tables(0)

    End Function
    Public Shared Function machineList() As DataTable
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        ' No @Ids is sent, unlike machineByOperators, so this list is not narrowed by anything the
        ' caller passes.
        parameters(0).Value = "machine"


        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAdvancedFind", parameters)

        machineList = ds.Tables(0)

    End Function

End Class
End Namespace
