' Maps one supplier-contact-to-machine link row to an object holding three integer IDs, and wraps
' the stored procedures that list, fetch, insert, update and delete those rows. Each shared method
' builds typed SqlParameter arrays, runs a named stored procedure through SqlHelper on the Utils
' connection string, then either turns result rows into objects via the DataRow constructor or
' reports 0 for success and -1 for failure. Each shared method catches every exception itself, so
' callers see Nothing or -1 instead. Instances only hold values, and no method writes an instance
' back to the database.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SupplierContactMachineLink

    ' Variable Declarations
    Private m_SupplierContactMachineLinkID As Integer = 0
    Private m_SupplierContactID As Integer = 0
    Private m_MachineID As Integer = 0


    ' Public Constructor
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the values exactly as given and does no database work.
    ''' </summary>
    Public Sub New(ByVal SupplierContactMachineLinkID As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer)

        m_SupplierContactMachineLinkID = SupplierContactMachineLinkID
        m_SupplierContactID = SupplierContactID
        m_MachineID = MachineID
    End Sub

    ''' <summary>
    ''' Reads columns by name, and each Object value is converted implicitly to Integer, so a
    ''' missing column or a DBNull value throws here.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_SupplierContactMachineLinkID = Data("SupplierContactMachineLinkID")
        m_SupplierContactID = Data("SupplierContactID")
        m_MachineID = Data("MachineID")
    End Sub


    ' Data Access Code
    Public Shared Function SelectAllSupplierContactMachineLink() As DataSet
        Try
            ' Any exception, including a connection failure, yields Nothing, so callers must check
            ' before using the DataSet.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_SelectAll")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function SelectAllAsListSupplierContactMachineLink() As List(Of SupplierContactMachineLink)
        Dim objList As New List(Of SupplierContactMachineLink)
        ' A failure on any row makes the whole call return Nothing, never a partial list.
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_SelectAll")
            ' An empty first table gives an empty list, while a result with no tables throws here
            ' and ends as Nothing.
            For Each dr As DataRow In ds.Tables(0).Rows
                objList.Add(New SupplierContactMachineLink(dr))
            Next
            Return objList
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Shared Function SelectSupplierContactMachineLink(ByVal SupplierContactMachineLinkID As Integer) As SupplierContactMachineLink
        ' VB array bounds are upper indexes, so (0) makes one parameter and (2) makes three.
        Dim sqlParameters(0) As SqlParameter
        sqlParameters(0) = New SqlParameter("@SupplierContactMachineLinkID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = SupplierContactMachineLinkID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_Select", sqlParameters)
            ' Nothing, no tables and no rows all return Nothing, just as an exception does, so
            ' callers cannot tell an unknown ID from a failed query.
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            ' Only the first row is used if the procedure returns several.
            Return New SupplierContactMachineLink(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function UpdateSupplierContactMachineLink(ByVal SupplierContactMachineLinkID As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer) As Integer
        Dim sqlParameters(2) As SqlParameter
        sqlParameters(0) = New SqlParameter("@SupplierContactMachineLinkID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = SupplierContactMachineLinkID
        sqlParameters(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = SupplierContactID
        sqlParameters(2) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        sqlParameters(2).Direction = ParameterDirection.Input
        sqlParameters(2).Value = MachineID

        Try
            ' The scalar result is discarded, so 0 means the procedure ran without error, even if
            ' no row had that ID.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_Update", sqlParameters)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Shared Function DeleteSupplierContactMachineLink(ByVal SupplierContactMachineLinkID As Integer) As Integer
        Dim sqlParameters(0) As SqlParameter
        sqlParameters(0) = New SqlParameter("@SupplierContactMachineLinkID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = SupplierContactMachineLinkID

        Try
            ' As with update, 0 is returned whether or not a row was actually removed.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_Delete", sqlParameters)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Shared Function InsertSupplierContactMachineLink(ByVal SupplierContactID As Integer, ByVal MachineID As Integer, ByRef SupplierContactMachineLinkID As Integer) As Integer
        Dim sqlParameters(2) As SqlParameter
        sqlParameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = SupplierContactID
        sqlParameters(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = MachineID
        ' InputOutput sends the caller's current value in and lets the procedure write the new key
        ' back into the same parameter.
        sqlParameters(2) = New SqlParameter("@SupplierContactMachineLinkID", SqlDbType.Int, 4)
        sqlParameters(2).Direction = ParameterDirection.InputOutput
        sqlParameters(2).Value = SupplierContactMachineLinkID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_Insert", sqlParameters)
            ' Copies the value the procedure left in the parameter back to the caller; if it set
            ' 57, the caller's variable becomes 57. On failure the variable keeps its old value.
            SupplierContactMachineLinkID = sqlParameters(2).Value
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function


    ' Properties
    Public Property SupplierContactMachineLinkID() As Integer
        Get
            Return m_SupplierContactMachineLinkID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactMachineLinkID = Value
        End Set
    End Property

    Public Property SupplierContactID() As Integer
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactID = Value
        End Set
    End Property

    Public Property MachineID() As Integer
        Get
            Return m_MachineID
        End Get
        Set(ByVal Value As Integer)
            m_MachineID = Value
        End Set
    End Property

End Class
End Namespace
