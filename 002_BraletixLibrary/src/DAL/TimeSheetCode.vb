' Maps rows of the TimeSheetCode table (ID, Code, Description) to objects and wraps reads and
' writes as shared methods using inline parameterised SQL. The reads and Update catch exceptions,
' log them through LogError.Write and return Nothing or -1. Delete and Insert have no handler, so
' their errors reach the caller. The id is held as a Long and sent as bigint by the select, update
' and insert queries, while the ID property exposes it as an Integer. Insert reads the identity
' generated by its own statement back in the same batch and returns it through its ByRef argument.
Imports System.Data
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class TimeSheetCode

#Region " Members "

    Private m_Id As Long = 0
    Private m_Code As String = ""
    Private m_Description As String = ""
#End Region

#Region " Contructors "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Id As Integer, ByVal Code As String, ByVal Description As String)
        MyBase.New()
        m_Id = Id
        m_Code = Code
        m_Description = Description
    End Sub
    ''' <summary>
    ''' ID and Code must be non-null or the conversions throw; a NULL Description leaves the default
    ''' empty string.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        MyBase.New()
        m_Id = CLng(Data("ID"))
        m_Code = CStr(Data("Code"))
        If Not TypeOf (Data("Description")) Is DBNull Then
            m_Description = CStr(Data("Description"))
        End If
    End Sub
#End Region

#Region " Misc  "

    ''' <summary>
    ''' Returns the raw DataSet, or Nothing after logging when the query fails.
    ''' </summary>
    Public Shared Function SelectAllTimeSheetCode() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from TimeSheetCode", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty table yields an empty list; any failure yields Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListTimeSheetCode() As List(Of TimeSheetCode)
        Dim result As New List(Of TimeSheetCode)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from TimeSheetCode", Nothing)

            For Each dr As DataRow In ds.Tables(0).Rows
                result.Add(New TimeSheetCode(dr))
            Next

            Return result
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing both when no row has the ID and when the query fails after logging.
    ''' </summary>
    Public Shared Function SelectTimeSheetCode(ByVal ID As Long) As TimeSheetCode
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from TimeSheetCode where ID=@ID", params)

            If (ds Is Nothing) Then Return Nothing
            If (ds.Tables.Count < 1) Then Return Nothing
            If (ds.Tables(0).Rows.Count < 1) Then Return Nothing

            Return New TimeSheetCode(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 0 whenever the statement runs, including when no row matches ID, since an UPDATE
    ''' affecting zero rows raises no error; -1 follows a logged failure.
    ''' </summary>
    Public Shared Function Update(ByVal ID As Integer, ByVal Code As String, ByVal Description As String) As Integer
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@Code", SqlDbType.NVarChar, 50)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Code

        ' With these declared sizes, SqlClient truncates Code beyond 50 characters and Description
        ' beyond 255.
        params(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Description

        Try
            Dim sSql As String = "Update TimeSheetCode set Code=@Code, Description=@Description where ID=@ID"
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sSql, params)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Without a catch, SQL errors propagate; deleting an absent ID completes silently.
    ''' </summary>
    Public Shared Sub Delete(ByVal ID As Long)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "Delete from TimeSheetCode where ID=@ID", params)
    End Sub

    Public Shared Sub Insert(ByVal Code As String, ByVal Description As String, ByRef ID As Long)
        Dim params(1) As SqlParameter
        ' Because ID is passed ByRef, the caller's variable already holds 0 if the query throws
        ' before the new id is read.
        ID = 0
        params(0) = New SqlParameter("@Code", SqlDbType.NVarChar, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Code

        params(1) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Description

        ' Both statements run in one batch. The returned row carries the id generated by this
        ' insert.
        Dim sSql As String = "Insert Into TimeSheetCode(Code, Description) Values(@Code, @Description); Select CAST(SCOPE_IDENTITY() AS bigint) as id"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sSql, params)
        ' The batch names its column id; DataRow lookup by name ignores case, so "ID" finds it.
        ID = CLng(ds.Tables(0).Rows(0)("ID"))
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The getter narrows the Long with CInt, which throws OverflowException for any id above
    ''' Integer.MaxValue, for example 2147483648.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return CInt(m_Id)
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(ByVal Value As String)
            m_Code = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property

#End Region

End Class
End Namespace
