' Reads and writes contacts and their links to other records, sending every call to the one stored
' procedure procContacts and choosing the action with a @Mode string. Reads pass contacts, Links
' or getbyid, and writes pass save, saveLink, delete or deleteLink, so a new action needs a branch
' in the procedure as well as a method here. The methods share no state: each builds its own
' parameter array and makes a separate SqlHelper call with Utils.ConnectionString. Save hands the
' stored key back through its ByRef Id.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Namespace DAL
Public Class Contacts

    ''' <summary>
    ''' Every argument is optional, so a bare call sends ExcludeSourceID 0, an empty linkObject,
    ''' filterMode 1, allContact False and ContactType 0. How those values filter the list is
    ''' decided inside procContacts, and only the first result table is returned.
    ''' </summary>
    Public Shared Function getAll(Optional ByVal ExcludeSourceID As Long = 0, Optional ByVal LinkObject As String = "", Optional ByVal filterMode As Integer = 1, Optional ByVal allContact As Boolean = False, Optional ByVal ContactType As Integer = 0) As DataTable
        Dim params(5) As SqlClient.SqlParameter
        ' The VarChar parameters here have no declared size, so SqlClient sizes each one from the
        ' value it is given.
        params(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "contacts"

        params(1) = New SqlClient.SqlParameter("@linkObject", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = LinkObject

        params(2) = New SqlClient.SqlParameter("@ExcludeSourceID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ExcludeSourceID

        params(3) = New SqlClient.SqlParameter("@filterMode", SqlDbType.SmallInt)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = filterMode

        params(4) = New SqlClient.SqlParameter("@allContact", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = allContact

        params(5) = New SqlClient.SqlParameter("@ContactType", SqlDbType.SmallInt)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = ContactType

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params).Tables(0)
    End Function

    Public Shared Function refreshById(ByVal Id As Integer, ByVal ContactType As Integer) As DataTable
        Dim params(2) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "contacts"

        params(1) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id

        params(2) = New SqlClient.SqlParameter("@ContactType", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ContactType

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params).Tables(0)
    End Function

    Public Shared Function getLinkObject(ByVal linkObject As String, ByVal sourceId As Long, Optional ByVal filterMode As Integer = 1) As DataTable

        Dim params(3) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Links"

        params(1) = New SqlClient.SqlParameter("@linkObject", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = linkObject

        params(2) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceId

        params(3) = New SqlClient.SqlParameter("@filterMode", SqlDbType.SmallInt)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = filterMode

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first row of the first table, or Nothing when the procedure finds no match, so
    ''' callers must check before reading columns.
    ''' </summary>
    Public Shared Function getContactsByID(ByVal id As Long) As DataRow
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "getbyid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Id goes in as the key to write and is replaced through ByRef with the id column of the first
    ''' returned row; a result with no rows makes Rows(0) throw. The method always returns True, so
    ''' database failures surface only as exceptions. Unlike the other text fields, Phone has no
    ''' declared size, so its length is taken from the value.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, ByVal FirstName As String, ByVal LastName As String, ByVal Email As String, ByVal Phone As String, ByVal Position As String, ByVal Tags As String, ByVal userId As Integer, ByVal isArchive As Boolean) As Boolean
        Dim params(9) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@FirstName", SqlDbType.NVarChar, 100)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = FirstName

        params(2) = New SqlClient.SqlParameter("@LastName", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = LastName

        params(3) = New SqlClient.SqlParameter("@Email", SqlDbType.VarChar, 100)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Email

        params(4) = New SqlClient.SqlParameter("@Phone", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Phone

        params(5) = New SqlClient.SqlParameter("@Position", SqlDbType.NVarChar, 50)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Position

        params(6) = New SqlClient.SqlParameter("@Tags", SqlDbType.NVarChar, 255)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Tags

        params(7) = New SqlClient.SqlParameter("@mode", SqlDbType.NVarChar, 255)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = "save"

        params(8) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = userId

        params(9) = New SqlClient.SqlParameter("@isArchive", SqlDbType.Bit)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = isArchive


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params)
        Id = CLng(ds.Tables(0).Rows(0)("id"))
        Return True
    End Function

    ''' <summary>
    ''' SelectedIds is sent whole as one VarChar string, so any list format inside it is parsed by
    ''' procContacts, not here. The return is always True.
    ''' </summary>
    Public Shared Function saveLink(ByVal SourceId As Long, ByVal SelectedIds As String, ByVal linkObject As String) As Boolean
        Dim params(3) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SourceId

        params(1) = New SqlClient.SqlParameter("@SelectedIds", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SelectedIds

        params(2) = New SqlClient.SqlParameter("@linkObject", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = linkObject

        params(3) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar, 100)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "saveLink"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params)

        Return True
    End Function

    Public Shared Sub Delete(ByVal id As Long)
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params)
    End Sub

    Public Shared Function deleteLink(ByVal LinkId As Long) As Boolean
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = LinkId

        params(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "deleteLink"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procContacts", params)
        Return True
    End Function

End Class
End Namespace
