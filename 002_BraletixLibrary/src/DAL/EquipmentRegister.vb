Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class EquipmentRegister
    Public Shared Sub Delete(ByVal ID As Long)
        ' Dim params(1) makes two slots, indexes 0 and 1, and both are filled: one key and the
        ' mode.
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' The mode string has to match a branch inside spEquipmentRegister exactly, and nothing
        ' here checks it. Delete returns nothing, so the caller cannot tell whether a row was
        ' removed.
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params)
    End Sub
    Public Shared Function getOperatorBySupplier(ByVal SupplierID As Long) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        ' Here @id carries a supplier key, not a register row key, so what the same parameter name
        ' means depends on the mode sent with it.
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "operatorList"

        ' Only the first result set is returned. If the procedure yields none, Tables(0) throws
        ' instead of giving an empty table.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params).Tables(0)
    End Function
    Public Shared Function getPPESuppliers() As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        ' @id is still sent, as a fixed 0, together with this mode, so the supplier list takes no
        ' filter argument from the caller.
        params(0).Value = 0

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "ppesupplier"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params).Tables(0)
    End Function

    Public Shared Function getRegisterEquipmentByOperator(ByVal SupplierContactID As Long) As DataTable
        Dim params(1) As SqlParameter
        ' This mode is keyed on @SupplierContactID instead of @id, so @id is not passed at all for
        ' it.
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "get_byoperator"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params).Tables(0)
    End Function
    Public Shared Function refreshById(ByVal Id As Long) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' refreshById and getRegisterEquipmentByID send the same get_byid mode with the same key.
        ' They differ only in the casing of the parameter name.
        params(1).Value = "get_byid"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params).Tables(0)
    End Function
    Public Shared Function getRegisterEquipmentByID(ByVal id As Long) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "get_byid"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentRegister", params).Tables(0)
    End Function
    ''' <summary>
    ''' Id goes in as the key and comes back as the id column of the first returned row. An empty
    ''' result throws at Rows(0). Returns True whenever no exception is raised.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, ByVal SupplierContactID As Long, ByVal GearTypeID As Long, ByVal Quantity As Integer,
                                ByVal Notes As String, ByVal UserID As Long, ByVal GearSizeID As Long, ByVal IssueDate As DateTime,
                                ByVal IssueById As Integer, ByVal Colour As String, ByVal PPESupplierId As Integer,
                                ByVal isFirstIssue As Boolean, ByVal isReplacement As Boolean) As Boolean
        ' params(12) gives thirteen slots, indexes 0 to 12, one for each argument of Save, and all
        ' of them are filled before the call.
        Dim params(12) As SqlClient.SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        params(2) = New SqlParameter("@GearTypeID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GearTypeID

        params(3) = New SqlParameter("@Quantity", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Quantity

        ' Because the size is fixed at 255, the parameter cuts longer notes to 255 characters
        ' before they reach the server.
        params(4) = New SqlParameter("@Notes", SqlDbType.NVarChar, 255)
        params(4).Direction = ParameterDirection.Input
        ' Unlike the size and supplier keys, a Nothing value here is not turned into DBNull.
        params(4).Value = Notes

        params(5) = New SqlParameter("@UserID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UserID

        params(6) = New SqlParameter("@GearSizeID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        ' A size of zero or less means none and is stored as NULL, so 0 can never be used as a
        ' real size key.
        If GearSizeID > 0 Then
            params(6).Value = GearSizeID
        Else
            params(6).Value = DBNull.Value
        End If

        params(7) = New SqlParameter("@IssueById", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = IssueById

        ' The Date type drops the time of day. An issue at 14:30 on a given day is stored as that
        ' day only.
        params(8) = New SqlParameter("@IssueDate", SqlDbType.Date)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = IssueDate

        ' No size is given, so SqlClient sizes the VarChar from the length of the Colour value on
        ' each call.
        params(9) = New SqlParameter("@Colour", SqlDbType.VarChar)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = Colour

        params(10) = New SqlParameter("@PPESupplierId", SqlDbType.Int)
        params(10).Direction = ParameterDirection.Input
        ' Same rule as GearSizeID: a value of 0 or less is sent as NULL.
        If PPESupplierId > 0 Then
            params(10).Value = PPESupplierId
        Else
            params(10).Value = DBNull.Value
        End If

        params(11) = New SqlParameter("@isFirstIssue", SqlDbType.Bit)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = isFirstIssue

        params(12) = New SqlParameter("@isReplacement", SqlDbType.Bit)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = isReplacement

        ' Saves go to Save_EquipmentRegister rather than spEquipmentRegister. Its first result set
        ' must carry an id column for the write-back below.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_EquipmentRegister", params)

        Id = ds.Tables(0).Rows(0)("id")
        Return True
    End Function
End Class
End Namespace
