' Maps rows of an alert table to Alert objects and wraps the Alert_* stored procedures for
' listing, fetching by id, inserting, updating and deleting. Each shared method builds typed
' SqlParameters and runs its procedure through SqlHelper with ConnectionString. Any exception is
' turned into Nothing or -1, so none reaches the caller. Rows read back go through the DataRow
' constructor, which copies nullable columns only when they hold a value, so DBNull leaves those
' fields at their initial defaults. The instance properties only hold data; saving a changed
' object means passing its values to UpdateAlert or InsertAlert.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL
Public Class Alert
    Private m_Id As Long = 0
    Private m_Title As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' Nothing for a Date is its default value, midnight on 1 January of year 1, and that is what
    ''' DueDate reports when the column was DBNull or the empty constructor was used.
    ''' </summary>
    Private m_DueDate As Date = Nothing
    Private m_Priority As Integer
    Private m_SourceID As Long = 0
    Private m_Type As Integer
    Private m_isCompleted As Boolean = False
    ''' <summary>
    ''' Stays 0 when the CompletedBy column is DBNull, so a NULL column and a stored 0 look the same
    ''' here.
    ''' </summary>
    Private m_CompletedBy As Integer = 0
    ''' <summary>
    ''' Typed Object so it can hold Nothing for a missing completion date; the DataRow constructor
    ''' leaves it Nothing on DBNull, and the insert and update methods send Nothing as DBNull.
    ''' </summary>
    Private m_CompletedDate As Object = Nothing
    Private m_userID As Long = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the arguments as given, with no checks and no database call.
    ''' </summary>
    Public Sub New(ByVal Id As Long, ByVal Title As String, ByVal Description As String, ByVal DueDate As Date, ByVal Priority As Integer, ByVal SourceID As Long, ByVal Type As Integer, ByVal isCompleted As Boolean, ByVal CompletedBy As Integer, ByVal CompletedDate As Object, ByVal UserID As Long)
        m_Id = Id
        m_Title = Title
        m_Description = Description
        m_DueDate = DueDate
        m_Priority = Priority
        m_SourceID = SourceID
        m_Type = Type
        m_isCompleted = isCompleted
        m_CompletedBy = CompletedBy
        m_CompletedDate = CompletedDate
        m_userID = UserID
    End Sub

    ''' <summary>
    ''' Id, Title, Description, Priority, SourceID, Type and isCompleted are converted directly, so
    ''' a DBNull in any of them throws InvalidCastException. Only the last four columns are guarded
    ''' by TypeOf checks. A column name missing from the row makes the indexer throw.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_Id = Data("Id")
        m_Title = Data("Title")
        m_Description = Data("Description")
        If TypeOf (Data("DueDate")) IsNot DBNull Then
            m_DueDate = Data("DueDate")
        End If

        m_Priority = Data("Priority")
        m_SourceID = Data("SourceID")
        m_Type = Data("Type")
        m_isCompleted = Data("isCompleted")
        If TypeOf (Data("CompletedBy")) IsNot DBNull Then
            m_CompletedBy = Data("CompletedBy")
        End If
        If TypeOf (Data("CompletedDate")) IsNot DBNull Then
            m_CompletedDate = Data("CompletedDate")
        End If
        If TypeOf(Data("UserID")) IsNot DBNull Then
            m_userID = Data("UserID")
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from Alert_SelectAll, or Nothing when the call throws, so callers
    ''' must test for Nothing before reading Tables(0).
    ''' </summary>
    Public Shared Function SelectAllAlert() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Alert_SelectAll", Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' An empty result gives an empty list. A failed call, a DataSet with no tables, or a row that
    ''' cannot be converted ends in the catch and returns Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListAlert() As List(Of Alert)
        Dim _List As New List(Of Alert)
        Try
            Dim _Data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Alert_SelectAll", Nothing)
            For Each Row As DataRow In _Data.Tables(0).Rows
                _List.Add(New Alert(Row))
            Next
            Return _List
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The guards return Nothing for a missing DataSet, no result table or no rows. If the
    ''' procedure returns several rows, only the first is used.
    ''' </summary>
    Public Shared Function SelectAlert(ByVal Id As Long) As Alert
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id
        Try
            Dim _Data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Alert_Select", params)
            If _Data Is Nothing Then
                Return Nothing
            End If
            If _Data.Tables.Count < 1 Then
                Return Nothing
            End If
            If _Data.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return New Alert(_Data.Tables(0).Rows(0))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns 0 when Alert_Update runs without an exception and -1 for any exception. The scalar
    ''' result is discarded, so 0 does not show that a row with this Id existed.
    ''' </summary>
    Public Shared Function UpdateAlert(ByVal Id As Long, ByVal Title As String, ByVal Description As String, ByVal DueDate As Object, ByVal Priority As Integer, ByVal SourceID As Long, ByVal Type As Integer, ByVal isCompleted As Boolean, ByVal CompletedBy As Integer, ByVal CompletedDate As Object, ByVal UserID As Long) As Integer

        Dim params(10) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id
        params(1) = New SqlParameter("@Title", SqlDbType.NVarChar, 255)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Title
        params(2) = New SqlParameter("@Description", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Description

        params(3) = New SqlParameter("@DueDate", SqlDbType.DateTime, 8)
        params(3).Direction = ParameterDirection.Input
        ' DueDate is Object here so that passing Nothing stores NULL. Any other value is sent as
        ' is, including a Date left at its default, and a date before the datetime range makes the
        ' call fail with -1.
        If Not DueDate Is Nothing Then
            params(3).Value = DueDate
        Else
            params(3).Value = DBNull.Value
        End If
        ' Priority and Type travel as tinyint, so they must lie in 0 to 255; a value outside that
        ' range fails conversion when the command runs, and the method returns -1.
        params(4) = New SqlParameter("@Priority", SqlDbType.TinyInt, 1)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Priority
        params(5) = New SqlParameter("@SourceID", SqlDbType.BigInt, 8)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = SourceID
        params(6) = New SqlParameter("@Type", SqlDbType.TinyInt, 1)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Type
        params(7) = New SqlParameter("@isCompleted", SqlDbType.Bit, 1)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = isCompleted
        params(8) = New SqlParameter("@CompletedBy", SqlDbType.Int, 4)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = CompletedBy
        params(9) = New SqlParameter("@CompletedDate", SqlDbType.DateTime, 8)
        params(9).Direction = ParameterDirection.Input
        ' Nothing becomes DBNull.Value because a parameter whose Value is Nothing is not sent as
        ' NULL.
        If CompletedDate Is Nothing Then
            params(9).Value = DBNull.Value
        Else
            params(9).Value = CompletedDate
        End If
        ' UserID is a Long but goes out as int, so a value above 2147483647 fails the same way and
        ' yields -1.
        params(10) = New SqlParameter("@UserID", SqlDbType.Int, 4)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = UserID
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Alert_Update", params)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes by Id. A return of 0 only means no exception was raised, not that a row was removed.
    ''' </summary>
    Public Shared Function DeleteAlert(ByVal Id As Long) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Alert_Delete", params)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Unlike UpdateAlert, DueDate is a Date here and is always sent, so NULL cannot be stored
    ''' through this method. A default Date, such as the one an empty-constructed Alert carries,
    ''' lies before the datetime minimum and makes the insert return -1.
    ''' </summary>
    Public Shared Function InsertAlert(ByVal Title As String, ByVal Description As String, ByVal DueDate As Date, ByVal Priority As Integer, ByVal SourceID As Long, ByVal Type As Integer, ByVal isCompleted As Boolean, ByVal CompletedBy As Integer, ByVal CompletedDate As Object, ByVal UserID As Long, ByRef Id As Long) As Integer
        Dim params(10) As SqlParameter

        params(0) = New SqlParameter("@Title", SqlDbType.NVarChar, 255)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Title
        params(1) = New SqlParameter("@Description", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Description
        params(2) = New SqlParameter("@DueDate", SqlDbType.DateTime, 8)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DueDate
        params(3) = New SqlParameter("@Priority", SqlDbType.TinyInt, 1)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Priority
        params(4) = New SqlParameter("@SourceID", SqlDbType.BigInt, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = SourceID
        params(5) = New SqlParameter("@Type", SqlDbType.TinyInt, 1)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Type
        params(6) = New SqlParameter("@isCompleted", SqlDbType.Bit, 1)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = isCompleted
        params(7) = New SqlParameter("@CompletedBy", SqlDbType.Int, 4)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = CompletedBy
        params(8) = New SqlParameter("@CompletedDate", SqlDbType.DateTime, 8)
        params(8).Direction = ParameterDirection.Input
        If CompletedDate Is Nothing Then
            params(8).Value = DBNull.Value
        Else
            params(8).Value = CompletedDate
        End If
        params(9) = New SqlParameter("@UserID", SqlDbType.Int, 4)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = UserID
        ' @Id is InputOutput: the caller's value goes in, and the value the procedure leaves in it
        ' is read back into the ByRef Id after the call.
        params(10) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
        params(10).Direction = ParameterDirection.InputOutput
        params(10).Value = Id
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Alert_Insert", params)
            ' Runs only if ExecuteScalar succeeded, so on failure Id keeps the caller's value. For
            ' example, pass 0; if the procedure sets @Id to 57, Id becomes 57 and 0 is returned.
            ' If the output stays DBNull, converting it to Long throws and the method returns -1.
            Id = params(10).Value
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Property Id As Long
        Get
            Return m_Id
        End Get
        Set(ByVal Value As Long)
            m_Id = Value
        End Set
    End Property
    Public Property Title As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            m_Title = Value
        End Set
    End Property
    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the default Date (Date.MinValue) when no due date was loaded, so test for that value
    ''' before treating it as a real deadline.
    ''' </summary>
    Public Property DueDate As Date
        Get
            Return m_DueDate
        End Get
        Set(ByVal Value As Date)
            m_DueDate = Value
        End Set
    End Property
    Public Property Priority As Integer
        Get
            Return m_Priority
        End Get
        Set(ByVal Value As Integer)
            m_Priority = Value
        End Set
    End Property
    Public Property SourceID As Long
        Get
            Return m_SourceID
        End Get
        Set(ByVal Value As Long)
            m_SourceID = Value
        End Set
    End Property
    Public Property Type As Integer
        Get
            Return m_Type
        End Get
        Set(ByVal Value As Integer)
            m_Type = Value
        End Set
    End Property
    Public Property isCompleted As Boolean
        Get
            Return m_isCompleted
        End Get
        Set(ByVal Value As Boolean)
            m_isCompleted = Value
        End Set
    End Property
    Public Property CompletedBy As Integer
        Get
            Return m_CompletedBy
        End Get
        Set(ByVal Value As Integer)
            m_CompletedBy = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds Nothing or whatever the row held for CompletedDate; test for Nothing before converting
    ''' it to a Date.
    ''' </summary>
    Public Property CompletedDate As Object
        Get
            Return m_CompletedDate
        End Get
        Set(ByVal Value As Object)
            m_CompletedDate = Value
        End Set
    End Property
    Public Property UserID As Long
        Get
            Return m_userID
        End Get
        Set(value As Long)
            m_userID = value
        End Set
    End Property
End Class
End Namespace
