' Holds one answer to a checklist question for a booking and wraps the ChecklistResponse_* stored
' procedures that list, fetch, insert, update and delete such answers. Each record carries the
' question's ChecklistQuestionID and a BookingID alongside the free-text Response. Reads return
' either the raw DataSet or rows converted through the DataRow constructor. Writes take every
' column as an argument and pass each as a typed SqlParameter. As with ChecklistQuestion, the
' UpdateVer bytes from a read or an insert are passed back to update and delete, and each database
' failure is logged and turned into Nothing or -1.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class ChecklistResponse

    Private m_ChecklistResponseID As Integer = 0
    ''' <summary>
    ''' Key of the ChecklistQuestion this response answers. Nothing in this class checks that the
    ''' question exists.
    ''' </summary>
    Private m_ChecklistQuestionID As Integer = 0
    ''' <summary>
    ''' Booking the response belongs to; this class makes no check on it either.
    ''' </summary>
    Private m_BookingID As Integer = 0
    Private m_Response As String = ""
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As Date = Nothing
    ''' <summary>
    ''' 8-byte Timestamp row version, Nothing until set from a row or by an insert.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing


    Public Sub New()

    End Sub


    Public Sub New(ByVal ChecklistResponseID As Integer, ByVal ChecklistQuestionID As Integer, ByVal BookingID As Integer, ByVal Response As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte)
        m_ChecklistResponseID = ChecklistResponseID
        m_ChecklistQuestionID = ChecklistQuestionID
        m_BookingID = BookingID
        m_Response = Response
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
    End Sub


    ''' <summary>
    ''' Casts all seven columns directly. A DBNull in any of them, for example a null Response,
    ''' throws InvalidCastException, and a missing column throws ArgumentException; no default is
    ''' used.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_ChecklistResponseID = CType(Data("ChecklistResponseID"), Integer)
        m_ChecklistQuestionID = CType(Data("ChecklistQuestionID"), Integer)
        m_BookingID = CType(Data("BookingID"), Integer)
        m_Response = CType(Data("Response"), String)
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), Date)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub


    ''' <summary>
    ''' Any failure is logged and returns Nothing, so Nothing does not mean there are no responses.
    ''' </summary>
    Public Shared Function SelectAllChecklistResponse() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_SelectAll", Nothing)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' The list is built row by row. If any row fails to convert, the exception discards the partly
    ''' built list and Nothing is returned, so callers get all responses or none.
    ''' </summary>
    Public Shared Function SelectAllAsListChecklistResponse() As List(Of ChecklistResponse)
        Dim ChecklistResponseList As New List(Of ChecklistResponse)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_SelectAll", Nothing)

            For Each row As DataRow In ds.Tables(0).Rows
                ChecklistResponseList.Add(New ChecklistResponse(row))
            Next

            Return ChecklistResponseList
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns Nothing both when no row matches and after a logged error. When several rows come
    ''' back, only the first is used.
    ''' </summary>
    Public Shared Function SelectChecklistResponse(ByVal ChecklistResponseID As Integer) As ChecklistResponse
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ChecklistResponseID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistResponseID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Select", params)

            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New ChecklistResponse(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Every column is sent. A caller changing only Response must still supply the current question
    ''' ID, booking ID, UpdatedBy, LastUpdated and UpdateVer, for instance from the properties of an
    ''' instance loaded earlier.
    ''' </summary>
    Public Shared Function UpdateChecklistResponse(ByVal ChecklistResponseID As Integer, ByVal ChecklistQuestionID As Integer, ByVal BookingID As Integer, ByVal Response As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte) As Integer
        Dim params(6) As SqlParameter
        params(0) = New SqlParameter("@ChecklistResponseID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistResponseID
        params(1) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ChecklistQuestionID
        params(2) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingID
        ' Size 1073741823 is 2^30 - 1, the ntext maximum in characters, so nothing on this side
        ' limits the Response length.
        params(3) = New SqlParameter("@Response", SqlDbType.NText, 1073741823)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Response
        params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdatedBy
        params(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = LastUpdated
        params(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = UpdateVer

        Try
            ' A return of 0 means only that no exception occurred. The scalar result is discarded,
            ' so a call that matches no row also returns 0.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Update", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Needs both the ID and the UpdateVer bytes. Returns 0 when the procedure runs without error
    ''' and -1 after logging one.
    ''' </summary>
    Public Shared Function DeleteChecklistResponse(ByVal ChecklistResponseID As Integer, ByVal UpdateVer() As Byte) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@ChecklistResponseID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistResponseID
        params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Delete", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' ChecklistResponseID and UpdateVer are ByRef InputOutput parameters. Whatever the caller
    ''' passes is sent in, and on success both are replaced by the procedure's output, giving the
    ''' new row's ID and version.
    ''' </summary>
    Public Shared Function InsertChecklistResponse(ByVal ChecklistQuestionID As Integer, ByVal BookingID As Integer, ByVal Response As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByRef UpdateVer() As Byte, ByRef ChecklistResponseID As Integer) As Integer
        Dim params(6) As SqlParameter
        params(0) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistQuestionID
        params(1) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingID
        params(2) = New SqlParameter("@Response", SqlDbType.NText, 1073741823)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Response
        params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy
        params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = LastUpdated
        params(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = UpdateVer
        params(6) = New SqlParameter("@ChecklistResponseID", SqlDbType.Int, 0)
        params(6).Direction = ParameterDirection.InputOutput
        params(6).Value = ChecklistResponseID

        Try
            ' Worked case: if the procedure sets the ID output to 42, the caller's
            ' ChecklistResponseID variable holds 42 once this method returns 0.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Insert", params)
            ' The version is copied out before the ID. A DBNull ID makes CInt throw after
            ' UpdateVer has already been replaced, and -1 is returned.
            UpdateVer = CType(params(5).Value, Byte())
            ChecklistResponseID = CInt(params(6).Value)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Setting any property changes only this object; the database sees the value only when it is
    ''' passed to one of the shared methods.
    ''' </summary>
    Public Property ChecklistResponseID() As Integer
        Get
            Return m_ChecklistResponseID
        End Get
        Set(ByVal Value As Integer)
            m_ChecklistResponseID = Value
        End Set
    End Property

    Public Property ChecklistQuestionID() As Integer
        Get
            Return m_ChecklistQuestionID
        End Get
        Set(ByVal Value As Integer)
            m_ChecklistQuestionID = Value
        End Set
    End Property

    Public Property BookingID() As Integer
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Integer)
            m_BookingID = Value
        End Set
    End Property

    Public Property Response() As String
        Get
            Return m_Response
        End Get
        Set(ByVal Value As String)
            m_Response = Value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    ''' <summary>
    ''' Pass this value as UpdateVer to UpdateChecklistResponse or DeleteChecklistResponse.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value() As Byte)
            m_UpdateVer = Value
        End Set
    End Property
End Class
End Namespace
