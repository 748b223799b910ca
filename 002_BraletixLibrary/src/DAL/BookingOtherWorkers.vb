' Maps rows from the BookingOtherWorkers procedures to objects that tie a booking to a supplier, a
' supplier contact and a worker type, and provides shared methods to read, save and delete those
' links. The read methods turn errors into Nothing, and only the single-row lookup logs them. The
' save and delete methods have no handler, so their exceptions reach the caller. WorkerTypeId is a
' Long that may be NULL in the database, where it reads as 0.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors


Namespace DAL

Public Class BookingOtherWorkers

#Region " Methods "
    Private m_BookingOtherWorkersID As Integer = 0
    Private m_BookingID As Integer = 0
    Private m_SupplierID As Integer = 0
    Private m_SupplierContactID As Integer = 0
    ''' <summary>
    ''' Unlike the other IDs this is a Long. A value of 0 means either never set or NULL in the
    ''' database row.
    ''' </summary>
    Private m_WorkerTypeId As Long = 0
    Public Sub New()

    End Sub

    Public Sub New(ByVal BookingOtherWorkersID As Integer, ByVal BookingID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal WorkerTypeId As Long)
        Me.BookingOtherWorkersID = BookingOtherWorkersID
        Me.BookingID = BookingID
        Me.SupplierID = SupplierID
        Me.SupplierContactID = SupplierContactID
        Me.WorkerTypeId = WorkerTypeId
    End Sub
    ''' <summary>
    ''' The four integer columns are cast directly and throw on DBNull. Only WorkerTypeId is checked
    ''' for NULL, which maps to 0.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        Me.BookingOtherWorkersID = CType(Data("BookingOtherWorkersID"), Integer)
        Me.BookingID = CType(Data("BookingID"), Integer)
        Me.SupplierID = CType(Data("SupplierID"), Integer)
        Me.SupplierContactID = CType(Data("SupplierContactID"), Integer)
        m_WorkerTypeId = 0
        If Not System.DBNull.Value.Equals(Data("WorkerTypeId")) Then
            m_WorkerTypeId = CLng(Data("WorkerTypeId"))
        End If


    End Sub
    ''' <summary>
    ''' Exceptions are swallowed without logging and returned as Nothing.
    ''' </summary>
    Public Shared Function SelectAllBookingOtherWorkers() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_SelectAll")
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Using disposes the DataSet once every row has been copied into an object that holds plain
    ''' values. An empty table gives an empty list, while a missing table or an unconvertible row
    ''' gives Nothing without logging.
    ''' </summary>
    Public Shared Function SelectAllAsListBookingOtherWorkers() As List(Of BookingOtherWorkers)
        Dim l As New List(Of BookingOtherWorkers)
        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_SelectAll")
                For Each Data As DataRow In ds.Tables(0).Rows
                    l.Add(New BookingOtherWorkers(Data))
                Next Data
            End Using
            Return l
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nothing covers three cases: no result set, no matching row, and an exception, which is
    ''' logged.
    ''' </summary>
    Public Shared Function SelectBookingOtherWorkers(ByVal BookingOtherWorkersID As Integer) As BookingOtherWorkers
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingOtherWorkersID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingOtherWorkersID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_Select", params)
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New BookingOtherWorkers(ds.Tables(0).Rows(0))
        Catch ex As System.Exception
            ' Logs the message and stack trace as text together with the exception itself.
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs BookingOtherWorkers_Save and returns the id column from the first row of its first
    ''' table. There is no handler: a database error, an empty result, or a NULL id (CLng throws on
    ''' DBNull) is raised to the caller.
    ''' </summary>
    Public Shared Function add_BookingWorkerTypes(ByVal BookingID As Long, ByVal SupplierContactID As Long, ByVal WorkerTypeId As Long) As Long
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID


        params(2) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = WorkerTypeId
        Dim newId = CLng(SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_Save", params).Tables(0).Rows(0)("id"))

        Return newId
    End Function

    Public Shared Sub deleteByContactIds(ByVal bookingId As Long, ByVal ContractIDs As String)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingId

        params(1) = New SqlParameter("@SupplierContactIDs", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ContractIDs

        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_Delete", params)

        Return
    End Sub


#End Region

#Region " Properties "
    Public Property WorkerTypeId As Long
        Get
            Return m_WorkerTypeId
        End Get
        Set(value As Long)
            m_WorkerTypeId = value
        End Set
    End Property
    Public Property BookingOtherWorkersID As Integer
        Get
            Return m_BookingOtherWorkersID
        End Get
        Set(ByVal Value As Integer)
            m_BookingOtherWorkersID = Value
        End Set
    End Property
    Public Property BookingID As Integer
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Integer)
            m_BookingID = Value
        End Set
    End Property
    Public Property SupplierID As Integer
        Get
            Return m_SupplierID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierID = Value
        End Set
    End Property
    Public Property SupplierContactID As Integer
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactID = Value
        End Set
    End Property

#End Region


End Class

End Namespace
