' Maps rows of the SupplierMachineAttachmentSize table to objects and wraps its stored procedures
' for listing, fetching one row by ID, updating, deleting and inserting. Reads go through
' SqlHelper.ExecuteDataset and turn each DataRow into an instance via the DataRow constructor.
' Writes take plain values rather than an instance and return 0 on success or -1 on failure. Every
' database call catches any exception, logs the message and stack trace through LogError.Write,
' and swallows it, so callers must check for Nothing or -1. The UpdateVer bytes go out as an
' 8-byte timestamp on update and delete, and insert hands back a new one along with the new ID.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

	Public Class SupplierMachineAttachmentSize

#Region " Internal Data "
    
		Private m_SupplierMachineAttachmentSizeID As Integer = 0
		Private m_SupplierMachineAttachmentID As Integer = 0
		Private m_AttachmentSizeID As Integer = 0
		''' <summary>
		''' Assigning Nothing to a Date gives the type's minimum value, not a null, so an unset
		''' instance still carries a real date.
		''' </summary>
		Private m_LastUpdated As Date = Nothing
		Private m_UpdatedBy As Integer = 0
		''' <summary>
		''' Row version bytes; Update and Delete take this array as their timestamp parameter, so
		''' keep the value from the last read or insert.
		''' </summary>
		Private m_UpdateVer() As Byte = Nothing

#End Region

#Region " Constructors "

		Public Sub New()
		End Sub

		Public Sub New(ByVal SupplierMachineAttachmentSizeID As Integer, ByVal SupplierMachineAttachmentID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
			m_SupplierMachineAttachmentSizeID = SupplierMachineAttachmentSizeID
			m_SupplierMachineAttachmentID = SupplierMachineAttachmentID
			m_AttachmentSizeID = AttachmentSizeID
			m_LastUpdated = LastUpdated
			m_UpdatedBy = UpdatedBy
			m_UpdateVer = UpdateVer
		End Sub
		
		''' <summary>
		''' Each column is read by name and implicitly converted. A missing column or a DBNull value
		''' throws here, and the exception goes to the caller rather than being logged.
		''' </summary>
		Public Sub New(ByVal Data As DataRow)
			m_SupplierMachineAttachmentSizeID = Data("SupplierMachineAttachmentSizeID")
			m_SupplierMachineAttachmentID = Data("SupplierMachineAttachmentID")
			m_AttachmentSizeID = Data("AttachmentSizeID")
			m_LastUpdated = Data("LastUpdated")
			m_UpdatedBy = Data("UpdatedBy")
			m_UpdateVer = Data("UpdateVer")
		End Sub
		
		''' <summary>
		''' Returns the raw DataSet from the SelectAll procedure, or Nothing after logging if the
		''' call fails.
		''' </summary>
		Public Shared Function SelectAllSupplierMachineAttachmentSize() As DataSet
			Try
				Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_SelectAll")
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return Nothing
		End Function
	
		Public Shared Function SelectAllAsListSupplierMachineAttachmentSize() As  List(Of SupplierMachineAttachmentSize )
			Dim oList As New  List(Of SupplierMachineAttachmentSize )

			Try
				' A failed call or a result with no tables throws inside the Try, so Nothing means
				' failure while an empty list means no rows.
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_SelectAll")
				' A row with a null column makes the constructor throw, and the whole list is then
				' discarded and Nothing returned.
				For Each dr As DataRow In ds.Tables(0).Rows
					oList.Add(New  SupplierMachineAttachmentSize(dr))
				Next
				Return oList
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return Nothing
		End Function
		
		''' <summary>
		''' Returns Nothing both when the call fails and when no row matches, so callers cannot tell
		''' the two cases apart.
		''' </summary>
		Public Shared Function SelectSupplierMachineAttachmentSize(ByVal SupplierMachineAttachmentSizeID As Integer) As SupplierMachineAttachmentSize
			Dim args() As SqlParameter = New SqlParameter(0) {}

			args(0) = New SqlParameter("@SupplierMachineAttachmentSizeID", SqlDbType.Int)
			args(0).Direction = ParameterDirection.Input
			args(0).Value = SupplierMachineAttachmentSizeID
		
			Try
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Select", args)

				' These three guards run in order so that a missing DataSet, table or row returns
				' Nothing before Rows(0) would throw.
				If ds Is Nothing Then
					Return Nothing
				End If

				If ds.Tables.Count < 1 Then
					Return Nothing
				End If

				If ds.Tables(0).Rows.Count < 1 Then
					Return Nothing
				End If

				' Only the first row is used if the procedure returns several.
				Return New SupplierMachineAttachmentSize(ds.Tables(0).Rows(0))
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return Nothing
		End Function
		
		''' <summary>
		''' Sends every column including the caller's UpdateVer; returns 0 whenever the procedure
		''' runs without raising an error.
		''' </summary>
		Public Shared Function UpdateSupplierMachineAttachmentSize(ByVal SupplierMachineAttachmentSizeID As Integer, ByVal SupplierMachineAttachmentID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer
			Dim args() As SqlParameter = New SqlParameter(5) {}

			args(0) = New SqlParameter("@SupplierMachineAttachmentSizeID", SqlDbType.Int)
			args(0).Direction = ParameterDirection.Input
			args(0).Value = SupplierMachineAttachmentSizeID
	
			args(1) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int)
			args(1).Direction = ParameterDirection.Input
			args(1).Value = SupplierMachineAttachmentID
	
			args(2) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int)
			args(2).Direction = ParameterDirection.Input
			args(2).Value = AttachmentSizeID
	
			args(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
			args(3).Direction = ParameterDirection.Input
			args(3).Value = LastUpdated
	
			args(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
			args(4).Direction = ParameterDirection.Input
			args(4).Value = UpdatedBy
	
			' Timestamp parameters are fixed at 8 bytes.
			args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
			args(5).Direction = ParameterDirection.Input
			args(5).Value = UpdateVer

			Try
				' The scalar result is discarded, so success means only that no exception was
				' raised.
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Update", args)
				Return 0
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return -1
		End Function

		''' <summary>
		''' Returns 0 when the procedure completes without an exception and -1 after logging a
		''' failure.
		''' </summary>
		Public Shared Function DeleteSupplierMachineAttachmentSize(ByVal SupplierMachineAttachmentSizeID As Integer, ByVal UpdateVer() As Byte) As Integer
			Dim args() As SqlParameter = New SqlParameter(1) {}

			args(0) = New SqlParameter("@SupplierMachineAttachmentSizeID", SqlDbType.Int)
			args(0).Direction = ParameterDirection.Input
			args(0).Value = SupplierMachineAttachmentSizeID
			args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
			args(1).Direction = ParameterDirection.Input
			args(1).Value = UpdateVer

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Delete", args)
				Return 0
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return -1
		End Function

		''' <summary>
		''' UpdateVer and SupplierMachineAttachmentSizeID are ByRef outputs. They are overwritten
		''' only after the procedure returns without error.
		''' </summary>
		Public Shared Function InsertSupplierMachineAttachmentSize(ByVal SupplierMachineAttachmentID As Integer, ByVal AttachmentSizeID As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef SupplierMachineAttachmentSizeID As Integer) As Integer
			Dim args() As SqlParameter = New SqlParameter(5) {}

			args(0) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int)
			args(0).Direction = ParameterDirection.Input
			args(0).Value = SupplierMachineAttachmentID
	
			args(1) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int)
			args(1).Direction = ParameterDirection.Input
			args(1).Value = AttachmentSizeID
	
			args(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
			args(2).Direction = ParameterDirection.Input
			args(2).Value = LastUpdated
	
			args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
			args(3).Direction = ParameterDirection.Input
			args(3).Value = UpdatedBy
	
			args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
			' InputOutput lets the procedure write the new row version back into this parameter.
			args(4).Direction = ParameterDirection.InputOutput
			args(4).Value = UpdateVer

			args(5) = New SqlParameter("@SupplierMachineAttachmentSizeID", SqlDbType.Int)
			' InputOutput so the procedure can return the generated key; the value passed in is
			' only a seed.
			args(5).Direction = ParameterDirection.InputOutput
			args(5).Value = SupplierMachineAttachmentSizeID

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Insert", args)
				' A DBNull from either output fails the conversion and is caught, giving -1. If
				' only the ID fails, UpdateVer has already been overwritten by then.
				UpdateVer = args(4).Value
				SupplierMachineAttachmentSizeID = args(5).Value
				Return 0
			Catch ex As Exception
				LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try
			Return -1
		End Function

#End Region

#Region " Public Properties "

		Public Property SupplierMachineAttachmentSizeID() As Integer
			Get
				Return m_SupplierMachineAttachmentSizeID
			End Get
			Set(Value As Integer)
				m_SupplierMachineAttachmentSizeID = Value
			End Set
		End Property

		Public Property SupplierMachineAttachmentID() As Integer
			Get
				Return m_SupplierMachineAttachmentID
			End Get
			Set(Value As Integer)
				m_SupplierMachineAttachmentID = Value
			End Set
		End Property

		Public Property AttachmentSizeID() As Integer
			Get
				Return m_AttachmentSizeID
			End Get
			Set(Value As Integer)
				m_AttachmentSizeID = Value
			End Set
		End Property

		Public Property LastUpdated() As Date
			Get
				Return m_LastUpdated
			End Get
			Set(Value As Date)
				m_LastUpdated = Value
			End Set
		End Property

		Public Property UpdatedBy() As Integer
			Get
				Return m_UpdatedBy
			End Get
			Set(Value As Integer)
				m_UpdatedBy = Value
			End Set
		End Property

		''' <summary>
		''' Returns and stores the array reference itself, so changes made through it alter this
		''' instance's row version.
		''' </summary>
		Public Property UpdateVer() As Byte()
			Get
				Return m_UpdateVer
			End Get
			Set(Value() As Byte)
				m_UpdateVer = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
