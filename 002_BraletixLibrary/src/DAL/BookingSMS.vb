' Maps rows of a booking SMS table to objects and wraps the stored procedures that read, insert
' and delete those rows through SqlHelper. Reads run a procedure, take the first table of the
' returned DataSet and pass each DataRow to the DataRow constructor, which turns database nulls
' into field defaults. Writes fill a SqlParameter array by position, then make one ExecuteScalar
' call. The read methods and the single delete log failures through Errors.LogError and return
' Nothing or -1, while Add and the bulk delete let exceptions reach the caller. The UpdateVer
' bytes held by a loaded object are what DeleteBookingSMS sends back as its timestamp parameter.
Option Strict On

Imports Braletix.Library.Utils
Imports System.Data.SqlClient
Imports DevExpress.Utils.Serializing.Helpers
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Linq

Namespace DAL

    Public Class BookingSMS

        Private m_BookingSMSID As Integer = 0
        Private m_BookingID As Integer = 0
        Private m_SentTo As String = String.Empty
        Private m_Message As String = String.Empty
        ''' <summary>
        ''' For a Date, Nothing is the minimum DateTime value, so an object made with the empty
        ''' constructor reports that date until SentDate is assigned.
        ''' </summary>
        Private m_SentDate As Date = Nothing
        Private m_SentBy As Integer = 0
        Private m_SMSSentStatus As String = String.Empty
        Private m_ReplyConfirmed As Boolean = False
        ''' <summary>
        ''' Stays at the minimum DateTime when the row constructor finds a null ReplayDateStamp
        ''' column, so callers cannot tell "no reply" from a real date by a null check.
        ''' </summary>
        Private m_ReplayDateStamp As DateTime = Nothing
        Private m_ReplyMsg As String = String.Empty
        ''' <summary>
        ''' Row-version bytes read from the UpdateVer column and passed to the delete procedure as
        ''' an 8-byte Timestamp parameter.
        ''' </summary>
        Private m_UpdateVer As Byte() = Nothing

        Public Sub New()
        End Sub

        ''' <summary>
        ''' MsgTypeExt is not assigned here and keeps its default of 0, unlike the DataRow
        ''' constructor, which uses -1 for a missing value.
        ''' </summary>
        Public Sub New(ByVal BookingSMSID As Integer, ByVal BookingID As Integer, ByVal SentTo As String, ByVal Message As String, ByVal SentDate As Date, ByVal SentBy As Integer, ByVal SMSSentStatus As String, ByVal ReplyConfirmed As Boolean, ReplayDateStamp As Date, ByVal ReplyMsg As String, ByVal UpdateVer As Byte(), ByVal MsgType As String)
            Me.m_BookingSMSID = BookingSMSID
            Me.m_BookingID = BookingID
            Me.m_SentTo = SentTo
            Me.m_Message = Message
            Me.m_SentDate = SentDate
            Me.m_SentBy = SentBy
            Me.m_SMSSentStatus = SMSSentStatus
            Me.m_ReplyConfirmed = ReplyConfirmed
            Me.m_ReplayDateStamp = ReplayDateStamp
            Me.m_ReplyMsg = ReplyMsg
            Me.m_UpdateVer = UpdateVer
            ' MsgType arrives as text and CInt converts it, so "3" becomes 3 while text that is
            ' not numeric throws an InvalidCastException out of the constructor.
            Me.m_MsgType = CInt(MsgType)
        End Sub

        ''' <summary>
        ''' The ID, SentTo, Message, SentDate, SentBy and UpdateVer columns are cast without a null
        ''' check, so a DBNull in any of them throws; the other columns are checked and otherwise
        ''' keep the field defaults (empty string, False, minimum date).
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            Me.m_BookingSMSID = CInt(Data("BookingSMSID"))
            Me.m_BookingID = CInt(Data("BookingID"))
            Me.m_SentTo = CStr(Data("SentTo"))
            Me.m_Message = CStr(Data("Message"))
            Me.m_SentDate = CDate(Data("SentDate"))
            Me.m_SentBy = CInt(Data("SentBy"))
            If Not TypeOf (Data("SMSSentStatus")) Is System.DBNull Then
                Me.m_SMSSentStatus = CStr(Data("SMSSentStatus"))
            End If
            If Not TypeOf (Data("ReplyConfirmed")) Is System.DBNull Then
                Me.m_ReplyConfirmed = CBool(Data("ReplyConfirmed"))
            End If
            If Not TypeOf (Data("ReplayDateStamp")) Is System.DBNull Then
                Me.m_ReplayDateStamp = CDate(Data("ReplayDateStamp"))
            End If
            If Not TypeOf (Data("ReplyMsg")) Is System.DBNull Then
                Me.m_ReplyMsg = CStr(Data("ReplyMsg"))
            End If

            Me.m_UpdateVer = CType(Data("UpdateVer"), Byte())

            ' -1 marks a null column, but TryParse writes 0 when it fails, so a null gives -1, "4"
            ' gives 4 and a non-numeric value such as "abc" gives 0.
            Me.m_MsgType = -1

            If Not TypeOf (Data("MsgType")) Is System.DBNull Then
                Integer.TryParse(Data("MsgType").ToString(), Me.m_MsgType)
            End If

            ' Same rule as MsgType: null gives -1, unparseable text gives 0.
            Me.m_MsgTypeExt = -1

            If Not TypeOf (Data("MsgTypeExt")) Is System.DBNull Then
                Integer.TryParse(Data("MsgTypeExt").ToString(), Me.m_MsgTypeExt)
            End If

        End Sub


        ''' <summary>
        ''' Returns the raw DataSet of every row, or Nothing after logging any exception, so callers
        ''' must test for Nothing before reading Tables.
        ''' </summary>
        Public Shared Function SelectAllBookingSMS() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingSMS_SelectAll")
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' A single row that fails to convert, for example one with a null SentTo, raises an
        ''' exception inside the loop, so the caller gets Nothing rather than a partial list.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingSMS() As List(Of BookingSMS)
            Dim TempList As New List(Of BookingSMS)

            Try
                Dim Data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingSMS_SelectAll")

                For Each dr As DataRow In Data.Tables(0).Rows
                    TempList.Add(New BookingSMS(dr))
                Next

                Return TempList

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Looks up one record by its ID and builds an object from the first returned row only.
        ''' </summary>
        Public Shared Function SelectBookingSMS(ByVal BookingSMSID As Integer) As BookingSMS
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@BookingSMSID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingSMSID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingSMS_Select", arParams)

                ' These guards return Nothing for an unknown ID or an empty result instead of
                ' letting Rows(0) throw; a logged exception also ends in Nothing below.
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New BookingSMS(ds.Tables(0).Rows(0))
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' The IDs travel as one varchar string whose format the BookingSMS_DeleteBulk procedure
        ''' interprets; there is no Try block, so database errors propagate to the caller.
        ''' </summary>
        Public Shared Sub DeleteBookingSMS_Bulk(ByVal BookingIDs As String)
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingSMS_DeleteBulk", arParams)
        End Sub

        ''' <summary>
        ''' The scalar result is discarded, so 1 only means the procedure ran without raising an
        ''' exception and -1 means an exception was logged.
        ''' </summary>
        Public Shared Function DeleteBookingSMS(ByVal BookingSMSID As Integer, ByVal UpdateVer As Byte()) As Integer
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@BookingSMSID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingSMSID
            ' The procedure receives the row version held by the caller, which is why an object
            ' must be loaded (or have UpdateVer set) before it is deleted.
            arParams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingSMS_Delete", arParams)
                Return 1
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Inserts one SMS record and returns 0 once BookingSMS_Insert has run; exceptions are not
        ''' caught here and reach the caller.
        ''' </summary>
        Public Shared Function Add(BookingID As Integer, SentTo As String, Message As String, SentBy As Integer, SMSSentStatus As String, SupplierContactID As Integer, MsgType As Integer, MsgTypeExt As Integer, DestId As Integer, UserSentDate As Nullable(Of Date)) As Integer
            ' isSent is derived from the provider status text: "OK 123" (starts with OK), "ID:
            ' 55", anything containing "message_id" or "True" in any case gives True, while "ok"
            ' or "Error" gives False. A null status throws before any parameter is built.
            Dim isSent = False

            ' check if sms has sent successfully.
            If SMSSentStatus.Contains("ID:") OrElse SMSSentStatus.StartsWith("OK") OrElse SMSSentStatus.Contains("message_id") OrElse SMSSentStatus.ToLower() = "true" Then
                isSent = True
            End If


            ' Eleven parameters, indexes 0 to 10; the names must match those of BookingSMS_Insert,
            ' while their order in the array does not.
            Dim arParams(10) As SqlParameter
            arParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingID
            arParams(1) = New SqlParameter("@SentTo", SqlDbType.NVarChar, 80)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = SentTo
            arParams(2) = New SqlParameter("@Message", SqlDbType.NVarChar, 1000)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).value = Message
            arParams(3) = New SqlParameter("@SentBy", SqlDbType.Int, 0)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = SentBy
            arParams(4) = New SqlParameter("@SMSSentStatus", SqlDbType.NVarChar, 100)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = SMSSentStatus

            ' Declared SmallInt, so MsgType and MsgTypeExt (below) are expected to fit its -32768
            ' to 32767 range even though they are passed as Integer.
            arParams(5) = New SqlParameter("@MsgType", SqlDbType.SmallInt)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = MsgType

            arParams(6) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = SupplierContactID

            arParams(7) = New SqlParameter("@MsgTypeExt", SqlDbType.SmallInt)
            arParams(7).Direction = ParameterDirection.Input
            arParams(7).Value = MsgTypeExt

            arParams(8) = New SqlParameter("@isSent", SqlDbType.Bit)
            arParams(8).Direction = ParameterDirection.Input
            arParams(8).Value = isSent

            arParams(9) = New SqlParameter("@UserSentDate", SqlDbType.DateTime)
            arParams(9).Direction = ParameterDirection.Input

            ' DBNull is sent explicitly so the procedure receives SQL NULL when no user date is
            ' given; a parameter whose Value is Nothing is not sent at all.
            If UserSentDate.HasValue Then
                arParams(9).Value = UserSentDate.Value
            Else
                arParams(9).Value = DBNull.Value
            End If

            arParams(10) = New SqlParameter("@DestId", SqlDbType.Int)
            arParams(10).Direction = ParameterDirection.Input
            arParams(10).Value = DestId

            ' Any scalar the procedure returns is ignored; success is signalled only by the
            ' absence of an exception.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingSMS_Insert", arParams)

            Return 0
        End Function

        Public Property BookingSMSID() As Integer
            Get
                Return Me.m_BookingSMSID
            End Get
            Set(ByVal Value As Integer)
                Me.m_BookingSMSID = Value
            End Set
        End Property

        Public Property BookingID() As Integer
            Get
                Return Me.m_BookingID
            End Get
            Set(ByVal Value As Integer)
                Me.m_BookingID = Value
            End Set
        End Property

        Public Property SentTo() As String
            Get
                Return Me.m_SentTo
            End Get
            Set(ByVal Value As String)
                Me.m_SentTo = Value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.m_Message
            End Get
            Set(ByVal Value As String)
                Me.m_Message = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the minimum DateTime on an object made with the empty constructor until it is
        ''' assigned.
        ''' </summary>
        Public Property SentDate() As Date
            Get
                Return Me.m_SentDate
            End Get
            Set(ByVal Value As Date)
                Me.m_SentDate = Value
            End Set
        End Property

        Public Property SentBy() As Integer
            Get
                Return Me.m_SentBy
            End Get
            Set(ByVal Value As Integer)
                Me.m_SentBy = Value
            End Set
        End Property

        ''' <summary>
        ''' Raw status text as stored; it is empty when the column was null in the row constructor.
        ''' </summary>
        Public Property SMSSentStatus() As String
            Get
                Return Me.m_SMSSentStatus
            End Get
            Set(ByVal Value As String)
                Me.m_SMSSentStatus = Value
            End Set
        End Property
        Public Property ReplyConfirmed() As Boolean
            Get
                Return Me.m_ReplyConfirmed
            End Get
            Set(ByVal Value As Boolean)
                Me.m_ReplyConfirmed = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the minimum DateTime when the row had no ReplayDateStamp value.
        ''' </summary>
        Public Property ReplayDateStamp() As DateTime
            Get
                Return Me.m_ReplayDateStamp
            End Get
            Set(ByVal Value As DateTime)
                Me.m_ReplayDateStamp = Value
            End Set
        End Property

        Public Property ReplyMsg() As String
            Get
                Return Me.m_ReplyMsg
            End Get
            Set(ByVal Value As String)
                Me.m_ReplyMsg = Value
            End Set
        End Property


        ''' <summary>
        ''' Must hold the bytes last read from the database for DeleteBookingSMS to receive the
        ''' record's current row version.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return Me.m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                Me.m_UpdateVer = Value
            End Set
        End Property
        Private m_MsgType As Integer
        ''' <summary>
        ''' -1 when the MsgType column was null in the row constructor, 0 when its text could not be
        ''' parsed.
        ''' </summary>
        Public Property MsgType() As Integer
            Get
                Return m_MsgType
            End Get
            Set(ByVal value As Integer)
                m_MsgType = value
            End Set
        End Property

        Private m_MsgTypeExt As Integer
        ''' <summary>
        ''' -1 for a null column in the row constructor, 0 for unparseable text or when the full
        ''' constructor was used.
        ''' </summary>
        Public Property MsgTypeExt() As Integer
            Get
                Return m_MsgTypeExt
            End Get
            Set(ByVal value As Integer)
                m_MsgTypeExt = value
            End Set
        End Property
    End Class

End Namespace
