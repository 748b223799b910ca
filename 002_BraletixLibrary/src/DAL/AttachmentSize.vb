' Reads and writes AttachmentSize records through stored procedures called with SqlHelper on
' Utils.ConnectionString, and holds one record as an object with a property per column. The shared
' methods either return query results or run a write: selects return a DataSet, a list or a single
' instance, and writes return 0 on success or -1 on failure. Every method catches any exception,
' logs it through Errors.LogError.Write with its message and stack trace, and returns Nothing or
' -1 rather than rethrowing, so callers must test the result. The UpdateVer byte array read into
' an instance is what update and delete send back as an 8-byte Timestamp parameter, and insert
' hands the new value back to the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Public Class AttachmentSize

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores each argument as given with no validation; the UpdateVer array reference is kept,
        ''' so later changes to the caller's array show through this instance.
        ''' </summary>
        Public Sub New(ByVal AttachmentSizeID As Integer, ByVal AttachmentID As Integer, ByVal AttachmentSize As String, ByVal DateUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
            m_AttachmentSizeID = AttachmentSizeID
            m_AttachmentID = AttachmentID
            m_AttachmentSize = AttachmentSize
            m_DateUpdated = DateUpdated
            m_UpdatedBy = UpdatedBy
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' Builds an instance from a result row using implicit conversions; the row must have all
        ''' six named columns, or the DataRow indexer throws ArgumentException.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_AttachmentSizeID = Data("AttachmentSizeID")
            m_AttachmentID = Data("AttachmentID")
            m_AttachmentSize = Data("AttachmentSize")
            m_DateUpdated = Data("DateUpdated")
            m_UpdatedBy = Data("UpdatedBy")
            m_UpdateVer = Data("UpdateVer")
        End Sub

        ''' <summary>
        ''' Hands back the raw DataSet from AttachmentSize_SelectAll, or Nothing after a logged
        ''' failure.
        ''' </summary>
        Public Shared Function SelectAllAttachmentSize() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_SelectAll", Nothing)

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Runs the same procedure as SelectAllAttachmentSize but wraps each row of the first
        ''' table; an empty result gives an empty list, while any failure gives Nothing instead.
        ''' </summary>
        Public Shared Function SelectAllAsListAttachmentSize() As List(Of AttachmentSize)
            Dim AttachmentSizes As New List(Of AttachmentSize)

            Try
                Dim response As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_SelectAll", Nothing)
                ' Assumes at least one table; if none is returned the resulting exception is
                ' caught and the method returns Nothing.
                For Each r As DataRow In response.Tables(0).Rows
                    AttachmentSizes.Add(New AttachmentSize(r))
                Next
                Return AttachmentSizes

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the first matching row as an instance, or Nothing when there is no match or the
        ''' call fails.
        ''' </summary>
        Public Shared Function SelectAttachmentSize(ByVal AttachmentSizeID As Integer) As AttachmentSize
            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentSizeID

            Try
                Dim response As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_Select", args)
                ' These three checks let a missing record return Nothing without raising and
                ' logging an exception.
                If response Is Nothing Then Return Nothing
                If response.Tables.Count < 1 Then Return Nothing
                If response.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New AttachmentSize(response.Tables(0).Rows(0))

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns 0 once the procedure runs without error and -1 after a logged failure; the
        ''' scalar result is discarded, so an update that changes no rows still returns 0.
        ''' </summary>
        Public Shared Function UpdateAttachmentSize(ByVal AttachmentSizeID As Integer, ByVal AttachmentID As Integer, ByVal AttachmentSize As String, ByVal DateUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer

            Dim args(5) As SqlParameter
            args(0) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentSizeID
            args(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = AttachmentID
            ' No size is given, so ADO.NET infers it from the string value at execution time.
            args(2) = New SqlParameter("@AttachmentSize", SqlDbType.NVarChar)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = AttachmentSize
            args(3) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 0)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = DateUpdated
            args(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = UpdatedBy
            ' Sends back the row version the caller read, as the 8-byte Timestamp type.
            args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_Update", args)
                Return 0

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Same status-code contract as UpdateAttachmentSize: 0 when AttachmentSize_Delete runs
        ''' without error, -1 after a logged exception.
        ''' </summary>
        Public Shared Function DeleteAttachmentSize(ByVal AttachmentSizeID As Integer, ByVal UpdateVer As Byte()) As Integer
            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentSizeID
            args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_Delete", args)
                Return 0

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' UpdateVer and AttachmentSizeID are ByRef because their parameters are InputOutput; on
        ''' success they receive the values the procedure leaves in them.
        ''' </summary>
        Public Shared Function InsertAttachmentSize(ByVal AttachmentID As Integer, ByVal AttachmentSize As String, ByVal DateUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer As Byte(), ByRef AttachmentSizeID As Integer) As Integer
            Dim args(5) As SqlParameter
            args(0) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentID
            args(1) = New SqlParameter("@AttachmentSize", SqlDbType.NVarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = AttachmentSize
            args(2) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 0)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = DateUpdated
            args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = UpdatedBy
            args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(4).Direction = ParameterDirection.InputOutput
            args(4).Value = UpdateVer
            args(5) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            args(5).Direction = ParameterDirection.InputOutput
            args(5).Value = AttachmentSizeID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_Insert", args)
                ' Output values are only available after the call completes; if it throws, these
                ' assignments are skipped and the caller's ByRef arguments keep their original
                ' values.
                UpdateVer = args(4).Value
                AttachmentSizeID = args(5).Value
                Return 0

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Defaults seen by instances made with the parameterless constructor.
        ''' </summary>
        Private m_AttachmentSizeID As Integer = 0
        Private m_AttachmentID As Integer = 0
        Private m_AttachmentSize As String = ""
        Private m_DateUpdated As DateTime = DateTime.MinValue
        Private m_UpdatedBy As Integer = 0
        Private m_UpdateVer() As Byte = Nothing

        Public Property AttachmentSizeID() As Integer
            Get
                Return m_AttachmentSizeID
            End Get
            Set(ByVal Value As Integer)
                m_AttachmentSizeID = Value
            End Set
        End Property

        Public Property AttachmentID() As Integer
            Get
                Return m_AttachmentID
            End Get
            Set(ByVal Value As Integer)
                m_AttachmentID = Value
            End Set
        End Property

        Public Property AttachmentSize() As String
            Get
                Return m_AttachmentSize
            End Get
            Set(ByVal Value As String)
                m_AttachmentSize = Value
            End Set
        End Property

        Public Property DateUpdated() As Date
            Get
                Return m_DateUpdated
            End Get
            Set(ByVal Value As Date)
                m_DateUpdated = Value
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

        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property

    End Class

End Namespace
