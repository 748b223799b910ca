' Holds one notification row and runs the stored procedures that list, fetch, insert, update and
' delete notifications. A row carries a supplier contact, an ID, a notification type, a title, a
' send date and a user. Every shared function catches its exceptions without logging them and
' turns failure into a sentinel: Nothing for the readers and -1 for the writers, with 0 meaning
' the procedure ran. Insert hands the new key back through a ByRef argument, read from an
' InputOutput parameter after execution.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class Notification

    Private m_NotificationID As Integer = 0
    Private m_SupplierContactID As Integer = 0
    Private m_ID As Integer = 0
    Private m_NotificationTypeID As Integer = 0
    Private m_Title As String = ""
    ''' <summary>
    ''' Nothing assigns DateTime.MinValue, so an object from the parameterless constructor starts at
    ''' that date rather than an empty value.
    ''' </summary>
    Private m_DateSent As DateTime = Nothing
    Private m_UserID As Integer = 0

    Public Sub New()
    End Sub
    Public Sub New(ByVal NotificationID As Integer, ByVal SupplierContactID As Integer, ByVal ID As Integer, ByVal NotificationTypeID As Integer, ByVal Title As String, ByVal DateSent As DateTime, ByVal UserID As Integer)
        m_NotificationID = NotificationID
        m_SupplierContactID = SupplierContactID
        m_ID = ID
        m_NotificationTypeID = NotificationTypeID
        m_Title = Title
        m_DateSent = DateSent
        m_UserID = UserID
    End Sub
    ''' <summary>
    ''' Each column is read by name with an implicit conversion, so a DBNull in any of the seven
    ''' columns throws here. The select functions catch that and return Nothing.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_NotificationID = Data("NotificationID")
        m_SupplierContactID = Data("SupplierContactID")
        m_ID = Data("ID")
        m_NotificationTypeID = Data("NotificationTypeID")
        m_Title = Data("Title")
        m_DateSent = Data("DateSent")
        m_UserID = Data("UserID")
    End Sub
    Public Shared Function SelectAllNotification() As DataSet

        Try
            ' A database error is caught without logging and reported only as Nothing.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_SelectAll")
        Catch ex As Exception

        End Try

        Return Nothing

    End Function
    ''' <summary>
    ''' Nothing means the call failed, while an empty list means the query returned no rows. Because
    ''' the whole loop sits inside the Try, one unreadable row discards every row already collected.
    ''' </summary>
    Public Shared Function SelectAllAsListNotification() As List(Of Notification)

        Dim results As New List(Of Notification)

        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_SelectAll")

            ' Only the first table is walked. If ExecuteDataset gives Nothing or no table, the
            ' resulting exception falls into the Catch and the function returns Nothing.
            For Each row As DataRow In Data.Tables(0).Rows
                results.Add(New Notification(row))
            Next

            Return results
        Catch ex As Exception

        End Try

        Return Nothing

    End Function
    Public Shared Function SelectNotification(ByVal NotificationID As Integer) As Notification

        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@NotificationID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = NotificationID

        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_Select", Params)
            ' The guards give Nothing for a missing DataSet, no table or no row, and a DBNull
            ' column also ends in Nothing via the Catch. Callers therefore cannot tell a missing
            ' notification from a failed read.
            If Data Is Nothing Then
                Return Nothing
            End If
            If Data.Tables.Count < 1 Then
                Return Nothing
            End If
            If Data.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return New Notification(Data.Tables(0).Rows(0))
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    Public Shared Function UpdateNotification(ByVal NotificationID As Integer, ByVal SupplierContactID As Integer, ByVal ID As Integer, ByVal NotificationTypeID As Integer, ByVal Title As String, ByVal DateSent As DateTime, ByVal UserID As Integer) As Integer

        ' Params(6) declares the upper bound, giving seven slots (indices 0 to 6), one per column
        ' including the key.
        Dim Params(6) As SqlParameter

        Params(0) = New SqlParameter("@NotificationID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = NotificationID

        Params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = SupplierContactID

        Params(2) = New SqlParameter("@ID", SqlDbType.Int, 4)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = ID

        Params(3) = New SqlParameter("@NotificationTypeID", SqlDbType.Int, 4)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = NotificationTypeID

        Params(4) = New SqlParameter("@Title", SqlDbType.NVarChar, 100)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = Title

        ' A DateSent left at DateTime.MinValue lies below the range of the SQL datetime type. The
        ' conversion then fails at execution and the function returns -1.
        Params(5) = New SqlParameter("@DateSent", SqlDbType.DateTime, 8)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = DateSent

        Params(6) = New SqlParameter("@UserID", SqlDbType.Int, 4)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = UserID

        Try
            ' The 0 only says no exception was raised; whether any row matched NotificationID is
            ' not checked.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_Update", Params)
            Return 0
        Catch ex As Exception
        End Try

        Return -1

    End Function

    Public Shared Function DeleteNotification(ByVal NotificationID As Integer) As Integer

        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@NotificationID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = NotificationID

        Try
            ' This follows the same 0/-1 convention, with the procedure's result discarded.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_Delete", Params)
            Return 0
        Catch ex As Exception
        End Try

        Return -1

    End Function
    Public Shared Function InsertNotification(ByVal SupplierContactID As Integer, ByVal ID As Integer, ByVal NotificationTypeID As Integer, ByVal Title As String, ByVal DateSent As DateTime, ByVal UserID As Integer, ByRef NotificationID As Integer) As Integer

        Dim Params(6) As SqlParameter

        Params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SupplierContactID

        Params(1) = New SqlParameter("@ID", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = ID

        Params(2) = New SqlParameter("@NotificationTypeID", SqlDbType.Int, 4)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = NotificationTypeID

        Params(3) = New SqlParameter("@Title", SqlDbType.NVarChar, 100)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = Title

        Params(4) = New SqlParameter("@DateSent", SqlDbType.DateTime, 8)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = DateSent

        Params(5) = New SqlParameter("@UserID", SqlDbType.Int, 4)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = UserID

        ' The key is the last parameter and is InputOutput: the caller's current value goes in,
        ' and the procedure's value comes back.
        Params(6) = New SqlParameter("@NotificationID", SqlDbType.Int, 4)
        Params(6).Direction = ParameterDirection.InputOutput
        Params(6).Value = NotificationID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Notification_Insert", Params)
            ' The value is copied back only after a successful call. On failure the caller's
            ' variable keeps its old value and -1 is returned.
            NotificationID = Params(6).Value
            Return 0
        Catch ex As Exception
        End Try

        Return -1

    End Function


    Public Property NotificationID() As Integer
        Get
            Return m_NotificationID
        End Get
        Set(ByVal Value As Integer)
            m_NotificationID = Value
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
    ''' <summary>
    ''' This maps to the column named ID in both the row and the procedure parameters, and is
    ''' separate from NotificationID.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Integer)
            m_ID = Value
        End Set
    End Property
    Public Property NotificationTypeID() As Integer
        Get
            Return m_NotificationTypeID
        End Get
        Set(ByVal Value As Integer)
            m_NotificationTypeID = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            m_Title = Value
        End Set
    End Property
    Public Property DateSent() As DateTime
        Get
            Return m_DateSent
        End Get
        Set(ByVal Value As DateTime)
            m_DateSent = Value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Integer)
            m_UserID = Value
        End Set
    End Property

End Class
End Namespace
