' Wraps the BookingOpened table's stored procedures so that a record of a booking being opened can
' be read, inserted, updated and deleted. Each shared method builds an array of typed SqlParameter
' objects and runs one procedure through SqlHelper. Failures are passed to LogError.Write and then
' reported as Nothing or -1 instead of being thrown. Read results become BookingOpened instances
' through the DataRow constructor, so the procedures' column names must match the names that
' constructor reads.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
Public Class BookingOpened
	
#Region " Methods "
	
	''' <summary>
	''' A parameterless instance reports these defaults (0 and DateTime.MinValue) until its
	''' properties are set.
	''' </summary>
	Private m_BookingOpenedID as Integer = 0
	Private m_BookingID as Integer = 0
	Private m_OpenedBy as Integer = 0
	Private m_OpenedDate as DateTime = DateTime.MinValue
  Public Sub New()
  
  End Sub
	
	Public Sub New(ByVal BookingOpenedID As Integer, ByVal BookingID As Integer, ByVal OpenedBy As Integer, ByVal OpenedDate As DateTime)
		 Me.BookingOpenedID  = BookingOpenedID 
		 Me.BookingID  = BookingID 
		 Me.OpenedBy  = OpenedBy 
		 Me.OpenedDate  = OpenedDate 
	End Sub
	
	''' <summary>
	''' The four column names must match exactly. CType throws on DBNull in any of them, so a row
	''' with a NULL column cannot be loaded.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		Me.BookingOpenedID = CType(Data("BookingOpenedID"), Integer) 
		Me.BookingID = CType(Data("BookingID"), Integer) 
		Me.OpenedBy = CType(Data("OpenedBy"), Integer) 
		Me.OpenedDate = CType(Data("OpenedDate"), DateTime) 
	End Sub
	
	''' <summary>
	''' Returns the procedure's DataSet unchanged. Any exception is logged and becomes Nothing, so
	''' callers must check the result before reading Tables.
	''' </summary>
	Public Shared Function SelectAllBookingOpened() As DataSet
		Try
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOpened_SelectAll")
		Catch ex As system.Exception
			LogError.Write(Ex)
			Return Nothing
		End Try
	End Function
	
	''' <summary>
	''' Builds one object per row of the first result table. An empty table gives an empty list. A
	''' missing table or a row that fails to convert is caught and logged, and the method returns
	''' Nothing, dropping any rows already read.
	''' </summary>
	Public Shared Function SelectAllAsListBookingOpened() As Generic.List(Of BookingOpened)
    Dim l As New Generic.List(Of BookingOpened)
		Try
    	Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOpened_SelectAll")
    	For Each Data As DataRow in ds.Tables(0).Rows
    		l.Add(New BookingOpened(Data))
    	Next Data
    	Return l
    Catch ex As system.Exception
      LogError.Write(Ex)
    	Return Nothing
  	End Try
	End Function
	
	''' <summary>
	''' The three checks cover a missing DataSet, a result with no table, and a table with no rows.
	''' Each of these, like a logged exception, returns Nothing. If several rows come back, only the
	''' first is used.
	''' </summary>
	Public Shared Function SelectBookingOpened(ByVal BookingOpenedID As Integer) As BookingOpened
		Dim params(0) As SqlParameter
		params(0) = New SqlParameter("@BookingOpenedID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = BookingOpenedID

		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOpened_Select", params)
			If ds Is Nothing Then
				Return Nothing
			End If
			If ds.Tables.Count < 1 Then
				Return Nothing
			End If
			If ds.Tables(0).Rows.Count < 1 Then
				Return Nothing
			End If

			Return New BookingOpened(ds.Tables(0).Rows(0))
		Catch ex As System.Exception
			LogError.Write(Ex)
			Return Nothing
		End Try		
	End Function

	''' <summary>
	''' Returns 0 when the procedure runs without error and -1 after logging an exception. The
	''' scalar result is discarded, so 0 does not show that any row matched BookingOpenedID.
	''' </summary>
	Public Shared Function UpdateBookingOpened(ByVal BookingOpenedID As Integer, ByVal BookingID As Integer, ByVal OpenedBy As Integer, ByVal OpenedDate As DateTime) As Integer
		Dim params(3) As SqlParameter
		params(0) = New SqlParameter("@BookingOpenedID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = BookingOpenedID
		
		params(1) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = BookingID
		
		params(2) = New SqlParameter("@OpenedBy", SqlDbType.Int, 4)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = OpenedBy
		
		params(3) = New SqlParameter("@OpenedDate", SqlDbType.DateTime, 8)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = OpenedDate
	 
		Try
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOpened_Update", params)
			Return 0
		Catch Ex As System.Exception
			LogError.Write(Ex)
			Return -1
		End Try
	End Function

	''' <summary>
	''' Follows the same 0 / -1 rule as UpdateBookingOpened, and likewise does not report whether a
	''' row was removed.
	''' </summary>
	Public Shared Function DeleteBookingOpened(ByVal BookingOpenedID As Integer) As Integer
		Dim params(0) As SqlParameter
		 params(0) = New SqlParameter("@BookingOpenedID", SqlDbType.Int, 4)
		 params(0).Direction = ParameterDirection.Input
		 params(0).Value = BookingOpenedID

		Try
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOpened_Delete", params)
			Return 0
		Catch Ex As System.Exception
			LogError.Write(Ex)
			Return -1
		End Try
	End Function

	''' <summary>
	''' BookingOpenedID is sent as an InputOutput parameter and overwritten with whatever the
	''' procedure writes back. For example, a caller passing 0 gets 57 if the procedure sets the
	''' parameter to 57.
	''' </summary>
	Public Shared Function InsertBookingOpened(ByVal BookingID As Integer, ByVal OpenedBy As Integer, ByVal OpenedDate As DateTime, ByRef BookingOpenedID As Integer) As Integer
		Dim params(3) As SqlParameter
		params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = BookingID
		
		params(1) = New SqlParameter("@OpenedBy", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = OpenedBy
		
		params(2) = New SqlParameter("@OpenedDate", SqlDbType.DateTime, 8)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = OpenedDate
	 
		params(3) = New SqlParameter("@BookingOpenedID", SqlDbType.Int, 4)
		params(3).Direction = ParameterDirection.InputOutput
		params(3).Value = BookingOpenedID

		Try
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOpened_Insert", params)
			' Output values are readable only after execution. If the call throws, this line is
			' skipped and the caller's BookingOpenedID keeps its original value.
			BookingOpenedID = CType(params(3).Value, Integer)
			Return 0
		Catch Ex As System.Exception
			LogError.Write(Ex)
			Return -1
		End Try	
	End Function

#End Region

#Region " Properties "

	Public Property BookingOpenedID As Integer
		Get
			Return m_BookingOpenedID
		End Get
		Set(ByVal Value As Integer)
			m_BookingOpenedID = Value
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
	
	Public Property OpenedBy As Integer
		Get
			Return m_OpenedBy
		End Get
		Set(ByVal Value As Integer)
			m_OpenedBy = Value
		End Set
	End Property
	
	Public Property OpenedDate As DateTime
		Get
			Return m_OpenedDate
		End Get
		Set(ByVal Value As DateTime)
			m_OpenedDate = Value
		End Set
	End Property
	
#End Region


End Class
End Namespace
