' Loads and saves rows of the BookingRecurring table, which links a BookingID to a
' RecurringBookingID, through named stored procedures called via SqlHelper. Reads pass result rows
' to the DataRow constructor, which fills the six fields; writes send the fields as parameters and
' report 0 for success or -1 for failure. Every shared method catches any exception and logs the
' message and stack trace together with the exception, then returns Nothing or -1. A row's
' UpdateVer bytes travel out with each object and back in on update and delete, and the insert
' supplies the first value.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data

Imports Braletix.Library.Errors

Namespace DAL

''' <summary>
''' Contains methods and properties pertaining to the BookingRecurring table.
''' </summary>
Public Class BookingRecurring

#Region " Constructors, Enumerations, Member Declarations, and Properties "
''' <summary>
''' Integers default to 0 and the DateTime to DateTime.MinValue, so a new empty object carries no
''' key and no version.
''' </summary>
Dim m_BookingRecurringID As Integer = 0
Dim m_BookingID As Integer = 0
Dim m_RecurringBookingID As Integer = 0
Dim m_LastUpdated As DateTime = Nothing
Dim m_UpdatedBy As Integer = 0
Dim m_UpdateVer() As Byte = Nothing 

''' <summary>
''' BookingRecurring constructor
''' </summary>
Public Sub New()
End Sub

''' <summary>
''' BookingRecurring constructor
''' </summary>
''' <param name="BookingRecurringID">BookingRecurringID column value</param>
''' <param name="BookingID">BookingID column value</param>
''' <param name="RecurringBookingID">RecurringBookingID column value</param>
''' <param name="LastUpdated">LastUpdated column value</param>
''' <param name="UpdatedBy">UpdatedBy column value</param>
''' <param name="UpdateVer">UpdateVer column value</param>
Public Sub New(ByVal BookingRecurringID As Integer, ByVal BookingID As Integer, ByVal RecurringBookingID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
	' Parameters are taken in the order LastUpdated then UpdatedBy, so positional callers must
	' match this order.
	m_BookingRecurringID = BookingRecurringID
	m_BookingID = BookingID
	m_RecurringBookingID = RecurringBookingID
	m_LastUpdated = LastUpdated
	m_UpdatedBy = UpdatedBy
	m_UpdateVer = UpdateVer
End Sub

''' <summary>
''' Sets member variables using the passed-in DataRow.
''' </summary>
''' <param name="Data">DataRow containing column values to set object values.</param>
Public Sub New(ByVal Data As DataRow)

		' The implicit Object-to-field conversions require every column to be present and
		' non-null; a DBNull in any of them throws.
		m_BookingRecurringID = Data("BookingRecurringID")
		m_BookingID = Data("BookingID")
		m_RecurringBookingID = Data("RecurringBookingID")
		m_LastUpdated = Data("LastUpdated")
		m_UpdatedBy = Data("UpdatedBy")
		' The UpdateVer cell must already be a Byte array; DirectCast does no conversion.
		m_UpdateVer = DirectCast(Data("UpdateVer"), Byte())
End Sub

#End Region

#Region " Shared Methods "


''' <summary>
''' Returns all records in the BookingRecurring table as a List of BookingRecurring objects.
''' </summary>
Public Shared Function SelectAllAsListBookingRecurring() As List(Of BookingRecurring)

    ' Each row of the first result table becomes one object. An empty table yields an empty list,
    ' and any exception, including one from a single bad row, logs and returns Nothing instead of
    ' a partial list.
    Dim lst As New List(Of BookingRecurring)
    Try
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_SelectAll")
        For Each row As DataRow In ds.Tables(0).Rows
            lst.Add(New BookingRecurring(row))
        Next row
        Return lst
    Catch ex As Exception
			' The message and stack trace are joined with CRLF into one text, which is passed
			' along with the exception itself.
			LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
    End Try
    Return Nothing
End Function


''' <summary>
''' Returns a single BookingRecurring object based on its primary key.
''' </summary>
Public Shared Function SelectBookingRecurring(ByVal BookingRecurringID As Integer) As BookingRecurring

    Dim args(0) As SqlParameter
	args(0) = New SqlParameter("@BookingRecurringID", SqlDbType.Int, 0)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingRecurringID

    Try
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Select", args)

        ' A missing DataSet, an empty table collection or zero rows all give Nothing, just as a
        ' logged failure does; extra rows past the first are ignored.
        If ds Is Nothing Then
            Return Nothing
        End If
        If ds.Tables.Count < 1 Then
            Return Nothing
        End If
        If ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        End If

        Return New BookingRecurring(ds.Tables(0).Rows(0))
    Catch ex As Exception
        LogError.Write( ex.Message & vbCrLf & ex.StackTrace, ex )
    End Try
    Return Nothing
End Function

''' <summary>
''' Updates a BookingRecurring record.
''' </summary>
Public Shared Function UpdateBookingRecurring(ByVal BookingRecurringID As Integer, ByVal BookingID As Integer, ByVal RecurringBookingID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer

	' The array holds the key, the two IDs, the audit fields and the row version, all as inputs;
	' the argument order again places LastUpdated before UpdatedBy.
	Dim args(5) As SqlParameter
	args(0) = New SqlParameter("@BookingRecurringID", SqlDbType.Int, 0)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingRecurringID
	args(1) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = BookingID
	args(2) = New SqlParameter("@RecurringBookingID", SqlDbType.Int, 0)
	args(2).Direction = ParameterDirection.Input
	args(2).Value = RecurringBookingID
	args(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
	args(3).Direction = ParameterDirection.Input
	args(3).Value = LastUpdated
	args(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
	args(4).Direction = ParameterDirection.Input
	args(4).Value = UpdatedBy
	args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	args(5).Direction = ParameterDirection.Input
	args(5).Value = UpdateVer
	
	Try
		' Success is only the absence of an exception; the scalar result and the count of affected
		' rows are not checked.
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Update", args)
		Return 0
	Catch ex As Exception
		LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
	End Try
	Return -1
End Function

''' <summary>
''' Deletes a BookingRecurring record.
''' </summary>
Public Shared Function DeleteBookingRecurring(ByVal BookingRecurringID As Integer, ByVal UpdateVer() As Byte) As Integer

	' Only the key and the row version are sent; 0 is returned whenever the procedure completes
	' without raising an error.
	Dim args(1) As SqlParameter
	args(0) = New SqlParameter("@BookingRecurringID", SqlDbType.Int, 0)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingRecurringID
	args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = UpdateVer

	Try	
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Delete", args)
		Return 0
	Catch ex As Exception
		LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
	End Try
	Return -1
End Function

''' <summary>
''' Inserts a BookingRecurring record.
''' </summary>
Public Shared Function InsertBookingRecurring(ByVal BookingID As Integer, ByVal RecurringBookingID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef BookingRecurringID As Integer) As Integer

	Dim args(5) As SqlParameter
	args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingID
	args(1) = New SqlParameter("@RecurringBookingID", SqlDbType.Int, 0)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = RecurringBookingID
	args(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
	args(2).Direction = ParameterDirection.Input
	args(2).Value = LastUpdated
	args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
	args(3).Direction = ParameterDirection.Input
	args(3).Value = UpdatedBy
	args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	' The version and key are InputOutput, so whatever the caller passes goes in and the
	' procedure's outgoing values replace them after the call.
	args(4).Direction = ParameterDirection.InputOutput
	args(4).Value = UpdateVer
	args(5) = New SqlParameter("@BookingRecurringID", SqlDbType.Int, 0)
	args(5).Direction = ParameterDirection.InputOutput
	args(5).Value = BookingRecurringID
	
	Try
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Insert", args)
		' UpdateVer is written back before the ID is converted, so a failing CInt (for example on
		' DBNull) returns -1 after the caller's UpdateVer has already changed.
		UpdateVer = CType(args(4).Value, Byte())
        BookingRecurringID = CInt(args(5).Value)

		Return 0
	Catch ex As Exception
		LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
	End Try
	Return -1
End Function
#End Region 

#Region " Properties "

Public Property BookingRecurringID() As Integer
Get
	Return m_BookingRecurringID
End Get
Set(ByVal Value As Integer)
	m_BookingRecurringID = Value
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

Public Property RecurringBookingID() As Integer
Get
	Return m_RecurringBookingID
End Get
Set(ByVal Value As Integer)
	m_RecurringBookingID = Value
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

''' <summary>
''' The stored array reference is returned and replaced directly, so changing the returned array
''' changes this object's version.
''' </summary>
Public Property UpdateVer() As Byte()
Get
	Return m_UpdateVer
End Get
Set(ByVal Value() As Byte)
	m_UpdateVer = Value
End Set
End Property

#End Region

End Class

End Namespace
