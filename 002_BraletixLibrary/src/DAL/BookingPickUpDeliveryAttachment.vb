' Maps rows of the BookingPickUpDeliveryAttachment table to objects, and gives each stored
' procedure for that table a shared wrapper method. Reads return either a DataSet or objects built
' by the DataRow constructor. Writes take field values as arguments rather than an instance, so
' the properties only carry data between the caller and those calls. The UpdateVer bytes read from
' a row are what callers pass back into update and delete, and insert returns the new key and
' version through ByRef arguments. Each database method catches and logs exceptions itself and
' reports failure through Nothing, -1 or False instead of throwing.
Imports System
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
    ''' <summary>
    ''' Represents a row in table BookingPickUpDeliveryAttachment
    ''' </summary>
    Public Class BookingPickUpDeliveryAttachment
        ''' <summary>
        ''' The backing fields default to 0, DateTime.MinValue and Nothing, so an object made with
        ''' the parameterless constructor holds these values until its properties are set.
        ''' </summary>
        Private m_BpudAttachmentID As Integer = 0
        Private m_BpudID As Integer = 0
        Private m_AttachmentID As Integer = 0
        Private m_LastUpdated As DateTime = DateTime.MinValue
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Row version bytes, sent as SqlDbType.Timestamp with size 8 by update, delete and insert;
        ''' Nothing until read from a row or returned by insert.
        ''' </summary>
        Private m_UpdateVer As Byte() = Nothing
        ''' <summary>
        ''' Default Constructor.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Value Constructor.
        ''' </summary>
        Public Sub New(ByVal BpudAttachmentID As Integer, ByVal BpudID As Integer, ByVal AttachmentID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte())
            m_BpudAttachmentID = BpudAttachmentID
            m_BpudID = BpudID
            m_AttachmentID = AttachmentID
            m_LastUpdated = LastUpdated
            m_UpdatedBy = UpdatedBy
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' Build object from a DataRow.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            ' Each column is converted implicitly from Object, so the row must hold all six
            ' columns with non-null values. A missing column raises ArgumentException and a DBNull
            ' raises InvalidCastException. This constructor does not catch them; the select
            ' methods call it inside their Try blocks, where they are logged and become Nothing.
            m_BpudAttachmentID = Data("BpudAttachmentID")
            m_BpudID = Data("BpudID")
            m_AttachmentID = Data("AttachmentID")
            m_LastUpdated = Data("LastUpdated")
            m_UpdatedBy = Data("UpdatedBy")
            m_UpdateVer = Data("UpdateVer")
        End Sub

        ''' <summary>
        ''' Used to retrieve all rows in the class table
        ''' </summary>
        Public Shared Function SelectAllBookingPickUpDeliveryAttachment() As DataSet
            ' Returns the procedure's DataSet unchanged, so an empty table is passed through;
            ' Nothing means the call threw and was logged.
            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_SelectAll")
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Converts each row of the first table through the DataRow constructor. An empty table
        ''' yields an empty list. Any exception, such as a null column or a DataSet with no tables,
        ''' is logged and gives Nothing, so callers must check for Nothing before iterating.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingPickUpDeliveryAttachment() As List(Of BookingPickUpDeliveryAttachment)
            Dim retList As New List(Of BookingPickUpDeliveryAttachment)
            Try
                Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_SelectAll")
                For Each row As DataRow In result.Tables(0).Rows
                    retList.Add(New BookingPickUpDeliveryAttachment(row))
                Next
                Return retList
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Used to retrieve a row in the class table
        ''' </summary>
        Public Shared Function SelectBookingPickUpDeliveryAttachment(ByVal BpudAttachmentID As Integer) As BookingPickUpDeliveryAttachment
            Dim prams(0) As SqlParameter
            prams(0) = New SqlParameter("@BpudAttachmentID", SqlDbType.Int, 4)
            prams(0).Direction = ParameterDirection.Input
            prams(0).Value = BpudAttachmentID


            Try
                Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_Select", prams)
                ' These guards turn a missing DataSet, a DataSet without tables or an empty first
                ' table into Nothing. That is the same value returned after a logged exception, so
                ' callers cannot tell "not found" from "failed". If several rows come back, only
                ' the first is used.
                If result Is Nothing Then Return Nothing
                If result.Tables.Count < 1 Then Return Nothing
                If result.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New BookingPickUpDeliveryAttachment(result.Tables(0).Rows(0))
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Used to update a row in the class table
        ''' </summary>
        Public Shared Function UpdateBookingPickUpDeliveryAttachment(ByVal BpudAttachmentID As Integer, ByVal BpudID As Integer, ByVal AttachmentID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte()) As Integer
            ' Builds six named input parameters from the arguments: the key picks the row, and
            ' UpdateVer is the version bytes the caller got from an earlier read or insert.
            Dim prams(5) As SqlParameter
            prams(0) = New SqlParameter("@BpudAttachmentID", SqlDbType.Int, 4)
            prams(0).Direction = ParameterDirection.Input
            prams(0).Value = BpudAttachmentID

            prams(1) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            prams(1).Direction = ParameterDirection.Input
            prams(1).Value = BpudID

            prams(2) = New SqlParameter("@AttachmentID", SqlDbType.Int, 4)
            prams(2).Direction = ParameterDirection.Input
            prams(2).Value = AttachmentID

            prams(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            prams(3).Direction = ParameterDirection.Input
            prams(3).Value = LastUpdated

            prams(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            prams(4).Direction = ParameterDirection.Input
            prams(4).Value = UpdatedBy

            prams(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prams(5).Direction = ParameterDirection.Input
            prams(5).Value = UpdateVer


            Try
                ' The ExecuteScalar result is discarded, and success just means no exception. So 0
                ' is returned whether or not a row was changed, and -1 only after a logged
                ' exception.
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_Update", prams)
                Return 0
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Used to delete a row in the class table
        ''' </summary>
        Public Shared Function DeleteBookingPickUpDeliveryAttachment(ByVal BpudAttachmentID As Integer, ByVal UpdateVer As Byte()) As Integer
            ' Deletes by key together with the caller's UpdateVer bytes. Returns 0 when the call
            ' completes and -1 after a logged exception; rows affected are not checked.
            Dim prams(1) As SqlParameter
            prams(0) = New SqlParameter("@BpudAttachmentID", SqlDbType.Int, 4)
            prams(0).Direction = ParameterDirection.Input
            prams(0).Value = BpudAttachmentID

            prams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prams(1).Direction = ParameterDirection.Input
            prams(1).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_Delete", prams)
                Return 0
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Used to insert a row in the class table
        ''' </summary>
        Public Shared Function InsertBookingPickUpDeliveryAttachment(ByVal BpudID As Integer, ByVal AttachmentID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer As Byte(), ByRef BpudAttachmentID As Integer) As Integer
            ' The first four parameters are plain inputs. UpdateVer and BpudAttachmentID are
            ' InputOutput so the procedure can hand values back; they are copied into the caller's
            ' ByRef variables after execution.
            Dim prams(5) As SqlParameter
            prams(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            prams(0).Direction = ParameterDirection.Input
            prams(0).Value = BpudID

            prams(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 4)
            prams(1).Direction = ParameterDirection.Input
            prams(1).Value = AttachmentID

            prams(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            prams(2).Direction = ParameterDirection.Input
            prams(2).Value = LastUpdated

            prams(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            prams(3).Direction = ParameterDirection.Input
            prams(3).Value = UpdatedBy

            prams(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prams(4).Direction = ParameterDirection.InputOutput
            prams(4).Value = UpdateVer

            prams(5) = New SqlParameter("@BpudAttachmentID", SqlDbType.Int, 4)
            prams(5).Direction = ParameterDirection.InputOutput
            prams(5).Value = BpudAttachmentID


            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_Insert", prams)
                ' The outputs are read only after the call; for example, a caller passing
                ' BpudAttachmentID = 0 receives whatever integer the procedure left in
                ' @BpudAttachmentID. If a conversion here fails, -1 is returned although the
                ' procedure already ran.
                UpdateVer = DirectCast(prams(4).Value, Byte())
                BpudAttachmentID = prams(5).Value
                Return 0
            Catch ex As System.Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' These are plain get/set wrappers with no validation. The shared methods never read them,
        ''' so a changed property reaches the database only when its value is passed to one of those
        ''' methods.
        ''' </summary>
        Public Property BpudAttachmentID() As Integer
            Get
                Return m_BpudAttachmentID
            End Get
            Set(ByVal Value As Integer)
                m_BpudAttachmentID = Value
            End Set
        End Property

        Public Property BpudID() As Integer
            Get
                Return m_BpudID
            End Get
            Set(ByVal Value As Integer)
                m_BpudID = Value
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

        Public Property LastUpdated() As DateTime
            Get
                Return m_LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                m_LastUpdated = Value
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


#Region "  Attachments By Bpud"
        ''' <summary>
        ''' Deletes all the BookingPickUpDeliveryAttachment of the specified bpud
        ''' </summary>
        Public Shared Function DeleteAttachmentsByBpudID(ByVal BpudID As Integer) As Boolean
            ' Size 0 is given for an Int parameter, whose length is fixed by its type, so the
            ' value is sent as a normal integer.
            Dim params As SqlParameter() = New SqlParameter(0) {}
            params(0) = New SqlParameter("@BpudID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BpudID

            ' Returns True once the procedure completes and False after logging the message, stack
            ' trace and exception. The number of rows removed is not checked, so a BpudID with no
            ' attachments also gives True.
            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_DeleteByBpudID", params)
                Return True
            Catch ex As System.Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Selects all attachments of the specified bpud
        ''' </summary>
        Public Shared Function SelectAllAttachmentsByBpudID(ByVal BpudID As Integer) As DataSet
            Dim params As SqlParameter() = New SqlParameter(0) {}
            params(0) = New SqlParameter("@BpudID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BpudID

            Dim result As DataSet
            Try
                ' Unlike SelectAllBookingPickUpDeliveryAttachment, an empty first table is mapped
                ' to Nothing, so no attachments and a failed query look the same to the caller. A
                ' non-empty result is returned whole, including any extra tables.
                result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachment_SelectAll_By_BpudID", params)
                If result Is Nothing Then
                    Return Nothing
                End If
                If result.Tables.Count < 1 Then
                    Return Nothing
                End If
                If result.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return result
            Catch ex As System.Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function
#End Region
    End Class
End Namespace
