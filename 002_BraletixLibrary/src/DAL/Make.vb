' Represents a make as an id and name pair and wraps the Make_* stored procedures for listing,
' reading, inserting, updating and deleting makes. Rows read from the database become Make objects
' through the DataRow constructor. Error handling differs by method: the reads log the error and
' return Nothing, update and insert drop the error and return -1, and delete lets exceptions reach
' the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class Make
        Private m_MakeID As Int32 = 0
        Private m_MakeName As String = ""
        Public Sub New()
        End Sub
        Public Sub New(ByVal MakeID As Int32, ByVal MakeName As String)
            m_MakeID = MakeID
            m_MakeName = MakeName
        End Sub
        ''' <summary>
        ''' Reads the MakeID and MakeName columns; a missing column or a DBNull value makes
        ''' construction throw, which the list and select methods catch and log.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_MakeID = Data("MakeID")
            m_MakeName = Data("MakeName")
        End Sub
        ''' <summary>
        ''' Any failure is logged and gives Nothing, so Nothing means either an error or no
        ''' result.
        ''' </summary>
        Public Shared Function SelectAllMake() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Make_SelectAll")
            Catch Ex As Exception
                Errors.LogError.Write(Ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns an empty list when the procedure returns no rows but Nothing after a logged
        ''' error, so the two cases can be told apart.
        ''' </summary>
        Public Shared Function SelectAllAsListMake() As List(Of Make)
            Dim allMakeList As New List(Of Make)()
            Try
                Dim allMakeDataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Make_SelectAll")
                For Each row As DataRow In allMakeDataSet.Tables(0).Rows
                    allMakeList.Add(New Make(row))
                Next
                Return allMakeList
            Catch Ex As Exception
                Errors.LogError.Write(Ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' The guards return Nothing for a missing DataSet, a DataSet with no tables or a table
        ''' with no rows, and only the first row is used.
        ''' </summary>
        Public Shared Function SelectMake(ByVal MakeID As Int32) As Make
            Dim sqlParameters(0) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MakeID
            Try
                Dim Result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Make_Select", sqlParameters)
                If Result Is Nothing Then Return Nothing
                If Result.Tables.Count < 1 Then Return Nothing
                If Result.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New Make(Result.Tables(0).Rows(0))
            Catch Ex As Exception
                Errors.LogError.Write(Ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns 0 when Make_Update completes and -1 when it throws; the exception is dropped
        ''' without logging, and the scalar result is discarded.
        ''' </summary>
        Public Shared Function UpdateMake(ByVal MakeID As Int32, ByVal MakeName As String) As Int32
            Dim sqlParameters(1) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MakeID
            sqlParameters(1) = New SqlParameter("@MakeName", SqlDbType.NVarChar, 50)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = MakeName
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Make_Update", sqlParameters)
                Return 0
            Catch Ex As Exception
            End Try
            Return -1
        End Function
        ''' <summary>
        ''' Has no try block, unlike the other methods, so a failing Make_Delete raises its
        ''' exception to the caller.
        ''' </summary>
        Public Shared Sub DeleteMake(ByVal MakeID As Int32)
            Dim sqlParameters(0) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MakeID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Make_Delete", sqlParameters)
        End Sub
        ''' <summary>
        ''' MakeID is sent in and read back as an InputOutput parameter. On success the ByRef
        ''' argument holds the value the procedure set and 0 is returned; on failure MakeID keeps
        ''' its incoming value and -1 is returned.
        ''' </summary>
        Public Shared Function InsertMake(ByVal MakeName As String, ByRef MakeID As Int32) As Int32
            Dim sqlParameters(1) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MakeName", SqlDbType.NVarChar, 50)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MakeName
            sqlParameters(1) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
            sqlParameters(1).Direction = ParameterDirection.InputOutput
            sqlParameters(1).Value = MakeID
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Make_Insert", sqlParameters)
                ' Output parameter values are only filled in after the command has run, so this
                ' read must come after the ExecuteScalar call.
                MakeID = sqlParameters(1).Value
                Return 0
            Catch Ex As Exception
            End Try
            Return -1
        End Function
        Public Property MakeID() As Int32
            Get
                Return m_MakeID
            End Get
            Set(ByVal Value As Int32)
                m_MakeID = Value
            End Set
        End Property
        Public Property MakeName() As String
            Get
                Return m_MakeName
            End Get
            Set(ByVal Value As String)
                m_MakeName = Value
            End Set
        End Property
    End Class

End Namespace
