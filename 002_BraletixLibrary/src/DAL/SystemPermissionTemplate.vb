' Maps system permission template rows to objects and calls stored procedures for them through
' SqlHelper on Utils.ConnectionString. Reads flow from a DataSet into the DataRow constructor,
' which builds one object per row. Writes pass each value as a typed input parameter. Every shared
' method catches any exception, writes it to LogError and signals failure with Nothing or -1
' instead of rethrowing. UpdateVer holds a row-version byte array that update and delete send back
' with the ID, and insert hands a fresh one back to the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL

    Public Class SystemPermissionTemplate
        Private m_ID As Integer = 0
        Private m_Name As String = String.Empty
        Private m_SecurityPermissions As String = String.Empty
        ''' <summary>
        ''' CDate(Nothing) yields the default Date value (Date.MinValue), so an object built with
        ''' the parameterless constructor carries that value until LastUpdated is set.
        ''' </summary>
        Private m_LastUpdated As Date = CDate(Nothing)
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Stays Nothing until filled from a row, the full constructor or the UpdateVer property;
        ''' it is sent as an 8-byte Timestamp parameter.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing

        Public Sub New()


        End Sub

        Public Sub New(ByVal ID As Integer, Name As String, SecurityPermissions As String, LastUpdated As Date, UpdatedBy As Integer, ByVal UpdateVer As Byte())
            m_ID = ID
            m_Name = Name
            m_SecurityPermissions = SecurityPermissions
            m_LastUpdated = LastUpdated
            m_UpdatedBy = UpdatedBy
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' Expects columns ID, Name, SecurityPermissions, LastUpdated, UpdatedBy and UpdateVer. A
        ''' missing column or a DBNull in any column except SecurityPermissions makes indexing or
        ''' CType throw, and the exception reaches the caller.
        ''' </summary>
        Public Sub New(Data As DataRow)
            m_ID = CType(Data("ID"), Integer)
            m_Name = CType(Data("Name"), String)
            ' A DBNull here leaves the field at String.Empty, so a null column and an empty string
            ' look the same afterwards.
            If Not TypeOf Data("SecurityPermissions") Is DBNull Then
                m_SecurityPermissions = CType(Data("SecurityPermissions"), String)
            End If
            m_LastUpdated = CType(Data("LastUpdated"), Date)
            m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
            m_UpdateVer = CType(Data("UpdateVer"), Byte())
        End Sub

        ''' <summary>
        ''' Returns the raw DataSet. Nothing means the call threw and was logged.
        ''' </summary>
        Public Shared Function SelectAllSystemPermissionTemplate() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_SelectAll")

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' An empty result gives an empty list. Any exception gives Nothing, including a row that
        ''' fails in the constructor, so rows converted before the failure are discarded. If the
        ''' DataSet came back Nothing, DS.Tables throws and also ends in Nothing.
        ''' </summary>
        Public Shared Function SelectAllAsListSystemPermissionTemplate() As List(Of SystemPermissionTemplate)
            Dim List As New List(Of SystemPermissionTemplate)
            Try
                Dim DS As DataSet
                DS = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_SelectAll")
                For Each R As DataRow In DS.Tables(0).Rows
                    List.Add(New SystemPermissionTemplate(R))
                Next
                Return List

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)

            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing in four cases: no DataSet, no table, zero rows, or an exception. A
        ''' caller therefore cannot tell "not found" from "failed". With several rows only the first
        ''' is used.
        ''' </summary>
        Public Shared Function SelectSystemPermissionTemplate(ByVal ID As Integer) As SystemPermissionTemplate
            Try
                Dim p(0) As SqlParameter
                ' Size 0 has no effect for fixed-length types such as Int.
                p(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
                p(0).Direction = ParameterDirection.Input
                p(0).Value = ID

                Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_Select", p)
                If DS Is Nothing Then
                    Return Nothing
                End If
                If DS.Tables.Count < 1 Then
                    Return Nothing
                End If
                If DS.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
                Return New SystemPermissionTemplate(DS.Tables(0).Rows(0))

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns 0 whenever the procedure runs without throwing, and -1 after logging a failure.
        ''' The scalar result is discarded, so 0 does not show that any row changed.
        ''' </summary>
        Public Shared Function UpdateSystemPermissionTemplate(ByVal ID As Integer, Name As String, SecurityPermissions As String, LastUpdated As Date, UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer
            Try
                Dim p(5) As SqlParameter
                p(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
                p(0).Direction = ParameterDirection.Input
                p(0).Value = ID
                ' ADO.NET trims input values to a parameter's Size, so a Name longer than 100
                ' characters is sent shortened.
                p(1) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
                p(1).Direction = ParameterDirection.Input
                p(1).Value = Name
                ' Size -1 declares nvarchar(max), so SecurityPermissions has no length limit here.
                p(2) = New SqlParameter("@SecurityPermissions", SqlDbType.NVarChar, -1)
                p(2).Direction = ParameterDirection.Input
                p(2).Value = SecurityPermissions
                p(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
                p(3).Direction = ParameterDirection.Input
                p(3).Value = LastUpdated
                p(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
                p(4).Direction = ParameterDirection.Input
                p(4).Value = UpdatedBy
                ' The caller is expected to pass the UpdateVer last read for this row, for example
                ' from the object's UpdateVer property.
                p(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
                p(5).Direction = ParameterDirection.Input
                p(5).Value = UpdateVer

                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_Update", p)
                Return 0

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Follows the same 0 / -1 contract as the update method. The ID and the row version are
        ''' its only inputs.
        ''' </summary>
        Public Shared Function DeleteSystemPermissionTemplate(ByVal ID As Integer, ByVal UpdateVer() As Byte) As Integer
            Try
                Dim p(1) As SqlParameter
                p(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
                p(0).Direction = ParameterDirection.Input
                p(0).Value = ID
                p(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
                p(1).Direction = ParameterDirection.Input
                p(1).Value = UpdateVer

                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_Delete", p)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' UpdateVer and ID are ByRef and sent as InputOutput parameters. For example, a caller
        ''' passing ID = 0 and UpdateVer = Nothing receives the values the procedure writes to those
        ''' outputs. If an exception occurs, execution skips the assignments below, so both
        ''' arguments keep what the caller passed.
        ''' </summary>
        Public Shared Function InsertSystemPermissionTemplate(Name As String, SecurityPermissions As String, LastUpdated As Date, UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef ID As Integer) As Integer
            Try
                Dim p(5) As SqlParameter
                p(0) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
                p(0).Direction = ParameterDirection.Input
                p(0).Value = Name
                p(1) = New SqlParameter("@SecurityPermissions", SqlDbType.NVarChar, -1)
                p(1).Direction = ParameterDirection.Input
                p(1).Value = SecurityPermissions
                p(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
                p(2).Direction = ParameterDirection.Input
                p(2).Value = LastUpdated
                p(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
                p(3).Direction = ParameterDirection.Input
                p(3).Value = UpdatedBy
                p(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
                p(4).Direction = ParameterDirection.InputOutput
                p(4).Value = UpdateVer
                p(5) = New SqlParameter("@ID", SqlDbType.Int, 0)
                p(5).Direction = ParameterDirection.InputOutput
                p(5).Value = ID

                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemPermissionTemplate_Insert", p)
                ' Output values are only present after execution, so these reads must follow
                ' ExecuteScalar. If the procedure leaves either output DBNull, CType throws and
                ' the method returns -1. A DBNull ID fails after UpdateVer was already assigned.
                UpdateVer = CType(p(4).Value, Byte())
                ID = CType(p(5).Value, Integer)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                m_ID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property SecurityPermissions() As String
            Get
                Return m_SecurityPermissions
            End Get
            Set(ByVal value As String)
                m_SecurityPermissions = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return m_LastUpdated
            End Get
            Set(ByVal value As Date)
                m_LastUpdated = value
            End Set
        End Property

        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(ByVal value As Integer)
                m_UpdatedBy = value
            End Set
        End Property

        ''' <summary>
        ''' Arrays are reference types, so the getter hands out the stored array itself, and
        ''' changing its bytes changes this object's row version.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal value As Byte())
                m_UpdateVer = value
            End Set
        End Property

    End Class
End Namespace
