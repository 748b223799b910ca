' Maps booking-note rows to BookingNote objects and wraps the BookingNote stored procedures to
' list all notes, fetch one, delete one, and save one. Every object built from data goes through
' the DataRow constructor, which reads six named columns. The read methods swallow exceptions and
' return Nothing, while Delete and Save let exceptions reach the caller. Save returns the ID
' column of the first row the procedure sends back.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Data
Namespace DAL
    Public Class BookingNote
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Each named column must exist in the row. A DBNull in an Integer or DateTime column makes
        ''' the conversion throw.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_BookingNoteID = Data("BookingNoteID")
            m_BookingID = Data("BookingID")
            m_Note = Data("Note")
            m_Type = Data("Type")
            m_LastUpdated = Data("LastUpdated")
            m_UpdatedBy = Data("UpdatedBy")
        End Sub

        Public Shared Function SelectAllBookingNote() As DataSet
            Try
                ' Any failure is hidden, and Nothing is returned in place of a DataSet.
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_SelectAll")
            Catch
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' A failure on any row, or a missing table, returns Nothing rather than a partly filled
        ''' list.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingNote() As List(Of BookingNote)
            Dim lst As New List(Of BookingNote)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_SelectAll")
                For Each dr As DataRow In ds.Tables(0).Rows
                    lst.Add(New BookingNote(dr))
                Next
                Return lst
            Catch
            End Try
            Return Nothing
        End Function

        Public Shared Function SelectBookingNote(ByVal BookingNoteID As Integer) As BookingNote
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@BookingNoteID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingNoteID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_Select", parameters)
                ' Returns Nothing both for a note that does not exist and, through the empty
                ' Catch, for a failed call.
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New BookingNote(ds.Tables(0).Rows(0))
            Catch
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Has no Try block, so database errors reach the caller. The second array slot is never
        ''' assigned.
        ''' </summary>
        Public Shared Sub DeleteBookingNote(ByVal BookingNoteID As Integer)
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@BookingNoteID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingNoteID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_Delete", parameters)
        End Sub

        ''' <summary>
        ''' Sends the five values to BookingNote_Save and converts the ID in the first row of the
        ''' first table to Integer. An empty result throws to the caller.
        ''' </summary>
        Public Shared Function Save(ByVal BookingNoteID As Integer, ByVal BookingID As Integer, ByVal Note As String, ByVal Type As Integer, ByVal userId As Integer) As Integer
            Dim parameters(4) As SqlParameter
            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            parameters(1) = New SqlParameter("@Note", SqlDbType.NVarChar, 1024)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = Note

            parameters(2) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = Type

            parameters(3) = New SqlParameter("@userId", SqlDbType.Int, 4)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = userId

            ' BookingNoteID goes last and is sent as given; what the procedure does with it
            ' decides whether a note is inserted or updated.
            parameters(4) = New SqlParameter("@BookingNoteID", SqlDbType.Int)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = BookingNoteID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_Save", parameters)
            Return ds.Tables(0).Rows(0).Item("ID")
        End Function

		''' <summary>
		''' These defaults remain on objects made with the parameterless constructor until the
		''' properties are set.
		''' </summary>
		Private m_BookingNoteID As Integer = 0
		Private m_BookingID As Integer = 0
		Private m_Note As String = ""
		Private m_Type As Integer = 0
		''' <summary>
		''' Nothing for a DateTime is DateTime.MinValue, not a null date.
		''' </summary>
		Private m_LastUpdated As DateTime = Nothing
		Private m_UpdatedBy As Integer = 0

		Public Property BookingNoteID() As Integer
			Get
				Return m_BookingNoteID
			End Get
			Set(ByVal Value As Integer )
				m_BookingNoteID = Value
			End Set
		End Property

		Public Property BookingID() As Integer
			Get
				Return m_BookingID
			End Get
			Set(ByVal Value As Integer )
				m_BookingID = Value
			End Set
		End Property

		Public Property Note() As String
			Get
				Return m_Note
			End Get
			Set(ByVal Value As String )
				m_Note = Value
			End Set
		End Property

		Public Property Type() As Integer
			Get
				Return m_Type
			End Get
			Set(ByVal Value As Integer )
				m_Type = Value
			End Set
		End Property

		Public Property LastUpdated() As DateTime
			Get
				Return m_LastUpdated
			End Get
			Set(ByVal Value As DateTime )
				m_LastUpdated = Value
			End Set
		End Property

		Public Property UpdatedBy() As Integer
			Get
				Return m_UpdatedBy
			End Get
			Set(ByVal Value As Integer )
				m_UpdatedBy = Value
			End Set
		End Property

	End Class
End Namespace
