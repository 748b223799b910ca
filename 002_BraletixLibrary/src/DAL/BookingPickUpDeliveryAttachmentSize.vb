' Maps rows that pair a BpudID with an AttachmentSizeID, plus LastUpdated, UpdatedBy and a
' row-version value, to objects, and wraps the BookingPickUpDeliveryAttachmentSize_* stored
' procedures. The DataRow constructor builds objects for the select methods. Insert hands back the
' new key and UpdateVer through ByRef arguments, and update and delete send a caller-supplied
' UpdateVer again as a Timestamp parameter. Errors are passed to Errors.LogError.Write and
' reported as Nothing, -1 or False rather than thrown. DeleteAttachmentSizesByBpudID and
' SelectAllAttachmentSizes_ByBpudIDAndAttachmentID work on every row of a BpudID rather than on
' one key.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
  Public Class BookingPickUpDeliveryAttachmentSize
    ' ----- Private class level variables
    Private m_BpudAttachmentSizeID As Integer = 0
    Private m_BpudID As Integer = 0
    Private m_AttachmentSizeID As Integer = 0
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Row-version bytes. The field stays Nothing until it is loaded from a row or assigned, and it
    ''' holds the same array reference it was given.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing

    ' ----- Constructors
    Public Sub New()
    End Sub
    Public Sub New(ByVal BpudAttachmentSizeID As Integer, ByVal BpudID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
      m_BpudAttachmentSizeID = BpudAttachmentSizeID
      m_BpudID = BpudID
      m_AttachmentSizeID = AttachmentSizeID
      m_LastUpdated = LastUpdated
      m_UpdatedBy = UpdatedBy
      m_UpdateVer = UpdateVer
    End Sub
    ''' <summary>
    ''' Every column is read by name and cast directly. A missing column or a DBNull in any of them
    ''' throws, and the CType to Byte() also throws unless UpdateVer holds a byte array.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
      m_BpudAttachmentSizeID = CInt(Data("BpudAttachmentSizeID"))
      m_BpudID = CInt(Data("BpudID"))
      m_AttachmentSizeID = CInt(Data("AttachmentSizeID"))
      m_LastUpdated = CDate(Data("LastUpdated"))
      m_UpdatedBy = CInt(Data("UpdatedBy"))
      m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub

    ' ----- Select all methods
    Public Shared Function SelectAllBookingPickUpDeliveryAttachmentSize() As DataSet
      Try
        ' Passing Nothing runs the procedure without parameters. The DataSet comes back as the
        ' procedure returns it, or Nothing after a logged error.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_SelectAll", Nothing)
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function
    Public Shared Function SelectAllAsListBookingPickUpDeliveryAttachmentSize() As List(Of BookingPickUpDeliveryAttachmentSize)
      Dim _List As New List(Of BookingPickUpDeliveryAttachmentSize)

      Try
        Dim _Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_SelectAll", Nothing)

        ' Table 0 is assumed to exist. A result with no tables throws here, is logged, and gives
        ' Nothing. A table with zero rows gives an empty list.
        For Each _Row As DataRow In _Data.Tables(0).Rows
          _List.Add(New BookingPickUpDeliveryAttachmentSize(_Row))
        Next

        Return _List
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ' ----- Select by identifier method
    Public Shared Function SelectBookingPickUpDeliveryAttachmentSize(ByVal BpudAttachmentSizeID As Integer) As BookingPickUpDeliveryAttachmentSize
      ' The key is sent as a 4-byte Int input, matching the Int column read by the DataRow
      ' constructor.
      Dim _Parameters(0) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudAttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudAttachmentSizeID

      Try
        Dim _Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_Select", _Parameters)
        ' Any empty result, whether there is no DataSet, no table or no row, becomes Nothing, the
        ' same value returned after a logged error. Extra rows are ignored.
        If _Data Is Nothing Then Return Nothing
        If _Data.Tables.Count < 1 Then Return Nothing
        If _Data.Tables(0).Rows.Count < 1 Then Return Nothing

        Return New BookingPickUpDeliveryAttachmentSize(_Data.Tables(0).Rows(0))
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ' ----- Update method
    Public Shared Function UpdateBookingPickUpDeliveryAttachmentSize(ByVal BpudAttachmentSizeID As Integer, ByVal BpudID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer
      ' All six column values are sent as inputs. With CommandType.StoredProcedure, SqlClient
      ' binds parameters by their names, so the array positions do not have to follow the
      ' procedure's declaration order.
      Dim _Parameters(5) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudAttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudAttachmentSizeID
      _Parameters(1) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
      _Parameters(1).Direction = ParameterDirection.Input
      _Parameters(1).Value = BpudID
      _Parameters(2) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(2).Direction = ParameterDirection.Input
      _Parameters(2).Value = AttachmentSizeID
      _Parameters(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
      _Parameters(3).Direction = ParameterDirection.Input
      _Parameters(3).Value = LastUpdated
      _Parameters(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
      _Parameters(4).Direction = ParameterDirection.Input
      _Parameters(4).Value = UpdatedBy
      ' SqlDbType.Timestamp is SQL Server's 8-byte rowversion type. The caller passes the bytes it
      ' holds, such as the UpdateVer read by the DataRow constructor.
      _Parameters(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      _Parameters(5).Direction = ParameterDirection.Input
      _Parameters(5).Value = UpdateVer

      Try
        ' The scalar result is discarded. The method returns 0 whenever no exception is raised,
        ' whatever the procedure did with the row.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_Update", _Parameters)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Delete method
    Public Shared Function DeleteBookingPickUpDeliveryAttachmentSize(ByVal BpudAttachmentSizeID As Integer, ByVal UpdateVer() As Byte) As Integer
      Dim _Parameters(1) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudAttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudAttachmentSizeID
      _Parameters(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      _Parameters(1).Direction = ParameterDirection.Input
      _Parameters(1).Value = UpdateVer

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_Delete", _Parameters)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Insert method
    Public Shared Function InsertBookingPickUpDeliveryAttachmentSize(ByVal BpudID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef BpudAttachmentSizeID As Integer) As Integer
      ' Both the key and UpdateVer are ByRef. The caller's values go in as InputOutput parameters,
      ' and the procedure's output values are copied back only when execution succeeds.
      Dim _Parameters(5) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudID
      _Parameters(1) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(1).Direction = ParameterDirection.Input
      _Parameters(1).Value = AttachmentSizeID
      _Parameters(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
      _Parameters(2).Direction = ParameterDirection.Input
      _Parameters(2).Value = LastUpdated
      _Parameters(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
      _Parameters(3).Direction = ParameterDirection.Input
      _Parameters(3).Value = UpdatedBy
      _Parameters(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      ' InputOutput lets the procedure return the new row's version bytes through the parameter
      ' that also carried the caller's incoming array.
      _Parameters(4).Direction = ParameterDirection.InputOutput
      _Parameters(4).Value = UpdateVer
      _Parameters(5) = New SqlParameter("@BpudAttachmentSizeID", SqlDbType.Int, 4)
      _Parameters(5).Direction = ParameterDirection.InputOutput
      _Parameters(5).Value = BpudAttachmentSizeID

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_Insert", _Parameters)
        ' The ByRef arguments are assigned in order. If the CInt on the next line throws, for
        ' example on DBNull, UpdateVer has already been overwritten while the identifier keeps its
        ' old value, and -1 is returned.
        UpdateVer = CType(_Parameters(4).Value, Byte())
        BpudAttachmentSizeID = CInt(_Parameters(5).Value)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Property accessor methods
    Public Property BpudAttachmentSizeID() As Integer
      Get
        Return m_BpudAttachmentSizeID
      End Get
      Set(value As Integer)
        m_BpudAttachmentSizeID = value
      End Set
    End Property

    Public Property BpudID() As Integer
      Get
        Return m_BpudID
      End Get
      Set(value As Integer)
        m_BpudID = value
      End Set
    End Property

    Public Property AttachmentSizeID() As Integer
      Get
        Return m_AttachmentSizeID
      End Get
      Set(value As Integer)
        m_AttachmentSizeID = value
      End Set
    End Property

    Public Property LastUpdated() As DateTime
      Get
        Return m_LastUpdated
      End Get
      Set(value As DateTime)
        m_LastUpdated = value
      End Set
    End Property

    Public Property UpdatedBy() As Integer
      Get
        Return m_UpdatedBy
      End Get
      Set(value As Integer)
        m_UpdatedBy = value
      End Set
    End Property

    Public Property UpdateVer() As Byte()
      Get
        Return m_UpdateVer
      End Get
      Set(value() As Byte)
        m_UpdateVer = value
      End Set
    End Property

    ''' <summary>
    ''' This method reports the outcome as True or False instead of 0 or -1. It logs the message and
    ''' stack trace together with the exception.
    ''' </summary>
    Public Shared Function DeleteAttachmentSizesByBpudID(ByVal BpudID As Integer) As Boolean
      Dim _Parameters(0) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudID

      Try
        ' The scalar result is discarded, so True means only that the procedure ran without
        ' raising an error, whether or not any rows matched BpudID.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_DeleteByBpudID", _Parameters)
        Return True
      Catch ex As Exception
        Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Returns the raw DataSet filtered by both IDs, and returns Nothing when the first table is
    ''' empty. For example, a BpudID with no sizes for the given AttachmentID yields Nothing rather
    ''' than an empty table, so callers must test for Nothing before reading Tables(0).
    ''' </summary>
    Public Shared Function SelectAllAttachmentSizes_ByBpudIDAndAttachmentID(ByVal BpudID As Integer, ByVal AttachmentID As Integer) As DataSet
      Dim _Parameters(1) As SqlParameter
      _Parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BpudID
      _Parameters(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 4)
      _Parameters(1).Direction = ParameterDirection.Input
      _Parameters(1).Value = AttachmentID

      Dim _Data As DataSet

      Try
        _Data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDeliveryAttachmentSize_SelectAll_ByBpudIDAttachmentID", _Parameters)

        ' These guards make an empty result look the same as a failed call. Only the success path
        ' returns a DataSet that has at least one row in table 0.
        If _Data Is Nothing Then Return Nothing
        If _Data.Tables.Count < 1 Then Return Nothing
        If _Data.Tables(0).Rows.Count < 1 Then Return Nothing

        Return _Data
      Catch ex As Exception
        Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        ' Clearing the variable makes the final Return give Nothing after a logged error, the same
        ' value as an empty result.
        _Data = Nothing
      End Try

      Return _Data
    End Function

  End Class
End Namespace
