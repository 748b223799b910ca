' Maps rows of the BookingPortfolio table to objects and wraps the table's stored procedures for
' select, update, delete and insert. Each shared method builds a SqlParameter array, runs a named
' procedure through SqlHelper with ConnectionString, and then either turns the returned rows into
' objects through the DataRow constructor or reports a status code. Every shared method catches
' any exception, logs it through LogError.Write and returns Nothing or -1 instead of throwing. The
' UpdateVer bytes read from a row, or handed back by the insert, are the value that update and
' delete expect to send back.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data

Imports Braletix.Library.Errors

Namespace DAL

''' <summary>
''' Contains methods and properties pertaining to the BookingPortfolio table.
''' </summary>
Public Class BookingPortfolio

#Region " Constructors, Enumerations, Member Declarations, and Properties "
''' <summary>
''' The fields mirror the table's columns one for one; the integers start at 0 and Nothing for a
''' DateTime is DateTime.MinValue, so a default-constructed object looks like an unsaved row with no
''' version.
''' </summary>
Dim m_BookingPortfolioID As Integer = 0
Dim m_BookingID As Integer = 0
Dim m_PortfolioTypeID As Integer = 0
Dim m_UpdatedBy As Integer = 0
Dim m_LastUpdated As DateTime = Nothing
Dim m_UpdateVer() As Byte = Nothing 

''' <summary>
''' BookingPortfolio constructor
''' </summary>
Public Sub New()
End Sub

''' <summary>
''' BookingPortfolio constructor
''' </summary>
''' <param name="BookingPortfolioID">BookingPortfolioID column value</param>
''' <param name="BookingID">BookingID column value</param>
''' <param name="PortfolioTypeID">PortfolioTypeID column value</param>
''' <param name="UpdatedBy">UpdatedBy column value</param>
''' <param name="LastUpdated">LastUpdated column value</param>
''' <param name="UpdateVer">UpdateVer column value</param>
Public Sub New(ByVal BookingPortfolioID As Integer, ByVal BookingID As Integer, ByVal PortfolioTypeID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer() As Byte)
	' Values are stored as given without checks, and UpdateVer keeps the caller's array reference,
	' so later changes to that array show through this object.
	m_BookingPortfolioID = BookingPortfolioID
	m_BookingID = BookingID
	m_PortfolioTypeID = PortfolioTypeID
	m_UpdatedBy = UpdatedBy
	m_LastUpdated = LastUpdated
	m_UpdateVer = UpdateVer
End Sub

''' <summary>
''' Sets member variables using the passed-in DataRow.
''' </summary>
''' <param name="Data">DataRow containing column values to set object values.</param>
Public Sub New(ByVal Data As DataRow)

		' Each Object cell is converted implicitly to the field's type, so every column must be
		' present and non-null: converting DBNull to Integer or DateTime throws.
		m_BookingPortfolioID = Data("BookingPortfolioID")
		m_BookingID = Data("BookingID")
		m_PortfolioTypeID = Data("PortfolioTypeID")
		m_UpdatedBy = Data("UpdatedBy")
		m_LastUpdated = Data("LastUpdated")
		' DirectCast needs the cell to already hold a Byte array, as a SQL timestamp column is
		' returned; DBNull here throws InvalidCastException.
		m_UpdateVer = DirectCast(Data("UpdateVer"), Byte())
End Sub

#End Region

#Region " Shared Methods "

''' <summary>
''' Returns all records in the BookingPortfolio table as a DataSet.
''' </summary>
Public Shared Function SelectAllBookingPortfolio() As DataSet

	' The procedure's DataSet is returned unchanged; on any failure the error is logged and the
	' caller gets Nothing, so callers test for Nothing rather than catch.
	Try
		Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_SelectAll")
	Catch ex As Exception
			LogError.Write(ex)
	End Try
	Return Nothing
End Function

''' <summary>
''' Returns all records in the BookingPortfolio table as a List of BookingPortfolio objects.
''' </summary>
Public Shared Function SelectAllAsListBookingPortfolio() As List(Of BookingPortfolio)

    ' Only the first table is read, and each row becomes one object in the order the procedure
    ' returns it. An empty table gives an empty list, while any failure, including a row that
    ' cannot be converted, logs and returns Nothing and discards the rows already added.
    Dim lst As New List(Of BookingPortfolio)
    Try
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_SelectAll")
        For Each row As DataRow In ds.Tables(0).Rows
            lst.Add(New BookingPortfolio(row))
        Next row
        Return lst
    Catch ex As Exception
			LogError.Write(ex)
    End Try
    Return Nothing
End Function


''' <summary>
''' Returns a single BookingPortfolio object based on its primary key.
''' </summary>
Public Shared Function SelectBookingPortfolio(ByVal BookingPortfolioID As Integer) As BookingPortfolio

    Dim args(0) As SqlParameter
	args(0) = New SqlParameter("@BookingPortfolioID", SqlDbType.Int, 4)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingPortfolioID

    Try
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_Select", args)

        ' These guards map a missing DataSet, no tables or zero rows to Nothing, the same result
        ' as a logged failure; if several rows come back, only the first becomes an object.
        If ds Is Nothing Then
            Return Nothing
        End If
        If ds.Tables.Count < 1 Then
            Return Nothing
        End If
        If ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        End If

        Return New BookingPortfolio(ds.Tables(0).Rows(0))
    Catch ex As Exception
        LogError.Write(ex )
    End Try
    Return Nothing
End Function

''' <summary>
''' Updates a BookingPortfolio record.
''' </summary>
Public Shared Function UpdateBookingPortfolio(ByVal BookingPortfolioID As Integer, ByVal BookingID As Integer, ByVal PortfolioTypeID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer() As Byte) As Integer

	Dim args(5) As SqlParameter
	args(0) = New SqlParameter("@BookingPortfolioID", SqlDbType.Int, 4)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingPortfolioID
	args(1) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = BookingID
	args(2) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int, 4)
	args(2).Direction = ParameterDirection.Input
	args(2).Value = PortfolioTypeID
	args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
	args(3).Direction = ParameterDirection.Input
	args(3).Value = UpdatedBy
	args(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
	args(4).Direction = ParameterDirection.Input
	args(4).Value = LastUpdated
	args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	args(5).Direction = ParameterDirection.Input
	' UpdateVer should be the value last read for this row, from the DataRow constructor or from
	' InsertBookingPortfolio, and is sent as an 8-byte Timestamp input.
	args(5).Value = UpdateVer
	
	Try
		' The scalar result is discarded, so 0 means only that the procedure raised no error,
		' whatever number of rows it changed; any exception is logged and gives -1.
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_Update", args)
		Return 0
	Catch ex As Exception
		LogError.Write(ex)
	End Try
	Return -1
End Function

''' <summary>
''' Deletes a BookingPortfolio record.
''' </summary>
Public Shared Function DeleteBookingPortfolio(ByVal BookingPortfolioID As Integer, ByVal UpdateVer() As Byte) As Integer

	Dim args(1) As SqlParameter
	args(0) = New SqlParameter("@BookingPortfolioID", SqlDbType.Int, 4)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingPortfolioID
	args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = UpdateVer

	Try	
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_Delete", args)
		Return 0
	Catch ex As Exception
		LogError.Write(ex)
	End Try
	Return -1
End Function

''' <summary>
''' Inserts a BookingPortfolio record.
''' </summary>
Public Shared Function InsertBookingPortfolio(ByVal BookingID As Integer, ByVal PortfolioTypeID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByRef UpdateVer() As Byte, ByRef BookingPortfolioID As Integer) As Integer

	' Unlike the update, UpdateVer and BookingPortfolioID are InputOutput here, so the caller's
	' current values go in and the values the procedure leaves in them are read back.
	Dim args(5) As SqlParameter
	args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
	args(0).Direction = ParameterDirection.Input
	args(0).Value = BookingID
	args(1) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int, 4)
	args(1).Direction = ParameterDirection.Input
	args(1).Value = PortfolioTypeID
	args(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
	args(2).Direction = ParameterDirection.Input
	args(2).Value = UpdatedBy
	args(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
	args(3).Direction = ParameterDirection.Input
	args(3).Value = LastUpdated
	args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
	args(4).Direction = ParameterDirection.InputOutput
	args(4).Value = UpdateVer
	args(5) = New SqlParameter("@BookingPortfolioID", SqlDbType.Int, 4)
	args(5).Direction = ParameterDirection.InputOutput
	args(5).Value = BookingPortfolioID
	
	Try
		SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_Insert", args)
		' Output values reach the ByRef arguments only after a successful call. UpdateVer is
		' assigned before the ID is converted, so if CInt throws (for example on DBNull), the
		' caller gets -1 but already holds the new UpdateVer.
		UpdateVer = CType(args(4).Value, Byte())
        BookingPortfolioID = CInt(args(5).Value)

		Return 0
	Catch ex As Exception
		LogError.Write(ex)
	End Try
	Return -1
End Function
#End Region 

#Region " Properties "

Public Property BookingPortfolioID() As Integer
Get
	Return m_BookingPortfolioID
End Get
Set(ByVal Value As Integer)
	m_BookingPortfolioID = Value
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

Public Property PortfolioTypeID() As Integer
Get
	Return m_PortfolioTypeID
End Get
Set(ByVal Value As Integer)
	m_PortfolioTypeID = Value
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

Public Property LastUpdated() As DateTime
Get
	Return m_LastUpdated
End Get
Set(ByVal Value As DateTime)
	m_LastUpdated = Value
End Set
End Property

''' <summary>
''' The getter and setter pass the array reference itself, so changing the returned array changes
''' the version this object holds.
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
