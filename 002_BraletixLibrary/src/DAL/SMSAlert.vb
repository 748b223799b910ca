' Maps the SMSAlert table to objects and reaches it only through stored procedures run by
' SqlHelper on Utils.ConnectionString. Rows come back as DataSets or are copied into SMSAlert
' instances by the DataRow constructor. Writes send typed SqlParameter arrays. UpdateVer travels
' with each row as an 8-byte SQL timestamp: it is read into the object and passed back to update
' and delete. Insert hands back a fresh UpdateVer and the new ID through ByRef arguments.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
   ''' <summary>
   ''' Holds one row of the SMSAlert table. The shared methods wrap stored procedures and log
   ''' every exception instead of throwing it, so failures come back only as Nothing or -1.
   ''' </summary>
   Public Class SMSAlert
      Private m_SMSAlertID As Integer = 0
      Private m_BookingID As Integer = 0
      Private m_DateSent As Date = Date.MinValue
      Private m_SentBy As Integer = 0
      Private m_UpdateVer() As Byte = Nothing

      Public Sub New()
      End Sub

      Public Sub New(ByVal SMSAlertID As Integer, ByVal BookingID As Integer, ByVal DateSent As Date, ByVal SentBy As Integer, ByVal UpdateVer() As Byte)
         m_SMSAlertID = SMSAlertID
         m_BookingID = BookingID
         m_DateSent = DateSent
         m_SentBy = SentBy
         m_UpdateVer = UpdateVer
      End Sub

      ''' <summary>
      ''' Copies columns by name with no DBNull checks, so the row must carry all five columns with
      ''' non-null values. A missing column or a NULL value throws here, and inside
      ''' SelectAllAsListSMSAlert that throw turns the whole result into Nothing.
      ''' </summary>
      Public Sub New(ByVal Data As DataRow)
         m_SMSAlertID = Data("SMSAlertID")
         m_BookingID = Data("BookingID")
         m_DateSent = Data("DateSent")
         m_SentBy = Data("SentBy")
         m_UpdateVer = Data("UpdateVer")
      End Sub


      Public Shared Function SelectAllSMSAlert() As DataSet
         Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_SelectAll", Nothing)
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Builds one SMSAlert per row of the first table, and the result is all or nothing. If any
      ''' row fails to convert, the rows added so far are dropped and Nothing is returned. A query
      ''' with no rows gives an empty list.
      ''' </summary>
      Public Shared Function SelectAllAsListSMSAlert() As List(Of SMSAlert)
         Dim Ret As New List(Of SMSAlert)
         Try
            Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_SelectAll", Nothing)
            For Each row As DataRow In Ds.Tables(0).Rows
               Ret.Add(New SMSAlert(row))
            Next
            Return Ret
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Uses only the first row returned. Nothing covers three cases the caller cannot tell apart:
      ''' no DataSet, no row for the ID, and a logged exception.
      ''' </summary>
      Public Shared Function SelectSMSAlert(ByVal SMSAlertID As Integer) As SMSAlert
         Dim sqlPrms(0) As SqlParameter
         ' The ten-argument SqlParameter form sets name, type, size, direction, nullability,
         ' precision, scale, source column, row version and value. Here only name, type, size,
         ' direction and value carry meaning, and every parameter below follows the same pattern.
         sqlPrms(0) = New SqlParameter("@SMSAlertID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, SMSAlertID)
         Try
            Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_Select", sqlPrms)
            If Ds Is Nothing Then Return Nothing
            If Ds.Tables.Count < 1 Then Return Nothing
            If Ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SMSAlert(Ds.Tables(0).Rows(0))
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Sends every column, including the UpdateVer read earlier, to SMSAlert_Update. The scalar
      ''' the procedure returns is discarded, so 0 means only that no exception reached this code;
      ''' an update that matched no row still reports 0.
      ''' </summary>
      Public Shared Function UpdateSMSAlert(ByVal SMSAlertID As Integer, ByVal BookingID As Integer, ByVal DateSent As Date, ByVal SentBy As Integer, ByVal UpdateVer() As Byte) As Integer
         Dim sqlPrms(4) As SqlParameter
         sqlPrms(0) = New SqlParameter("@SMSAlertID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, SMSAlertID)
         sqlPrms(1) = New SqlParameter("@BookingID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, BookingID)
         sqlPrms(2) = New SqlParameter("@DateSent", SqlDbType.DateTime, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, DateSent)
         sqlPrms(3) = New SqlParameter("@SentBy", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, SentBy)
         ' Declared as an 8-byte Timestamp input, the size of a SQL Server rowversion; pass the
         ' array obtained from a select or an insert.
         sqlPrms(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, UpdateVer)
         Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_Update", sqlPrms)
            Return 0
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function

      ''' <summary>
      ''' Same contract as UpdateSMSAlert: 0 when no exception occurred, -1 after logging one,
      ''' whether or not a row was removed.
      ''' </summary>
      Public Shared Function DeleteSMSAlert(ByVal SMSAlertID As Integer, ByVal UpdateVer() As Byte) As Integer
         Dim sqlPrms(1) As SqlParameter
         sqlPrms(0) = New SqlParameter("@SMSAlertID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, SMSAlertID)
         sqlPrms(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, UpdateVer)
         Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_Delete", sqlPrms)
            Return 0
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function

      ''' <summary>
      ''' SMSAlertID and UpdateVer are InputOutput parameters: their incoming values are sent, then
      ''' replaced by what the procedure writes back. On 0 both ByRef arguments hold the new row's
      ''' key and version. On -1 the caller's variables keep what they held before.
      ''' </summary>
      Public Shared Function InsertSMSAlert(ByVal BookingID As Integer, ByVal DateSent As Date, ByVal SentBy As Integer, ByRef UpdateVer() As Byte, ByRef SMSAlertID As Integer) As Integer

         Dim sqlPrms(4) As SqlParameter
         sqlPrms(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, BookingID)
         sqlPrms(1) = New SqlParameter("@DateSent", SqlDbType.DateTime, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, DateSent)
         sqlPrms(2) = New SqlParameter("@SentBy", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, SentBy)
         sqlPrms(3) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8, ParameterDirection.InputOutput, False, 0, 0, Nothing, DataRowVersion.Default, UpdateVer)
         sqlPrms(4) = New SqlParameter("@SMSAlertID", SqlDbType.Int, 0, ParameterDirection.InputOutput, False, 0, 0, Nothing, DataRowVersion.Default, SMSAlertID)

         Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SMSAlert_Insert", sqlPrms)
            ' If the procedure leaves an output as DBNull, the conversion throws and the method
            ' returns -1. Both outputs are converted before either ByRef value is written.
            Dim NewUpdateVer() As Byte = sqlPrms(3).Value
            Dim NewSMSAlertID As Integer = sqlPrms(4).Value
            UpdateVer = NewUpdateVer
            SMSAlertID = NewSMSAlertID
            Return 0
         Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function


      Public Property SMSAlertID() As Integer
         Get
            Return m_SMSAlertID
         End Get
         Set(ByVal Value As Integer)
            m_SMSAlertID = Value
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

      Public Property DateSent() As Date
         Get
            Return m_DateSent
         End Get
         Set(ByVal Value As Date)
            m_DateSent = Value
         End Set
      End Property

      Public Property SentBy() As Integer
         Get
            Return m_SentBy
         End Get
         Set(ByVal Value As Integer)
            m_SentBy = Value
         End Set
      End Property

      ''' <summary>
      ''' Returns and stores the array reference itself, so changing the bytes through one holder
      ''' changes them for every holder of the same array.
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
