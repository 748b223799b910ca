' Holds one booking feedback record (its id, booking id, customer contact id, integer rating and
' free text) and wraps its database reads and writes as shared methods. Every method catches its
' own exceptions, logs the message and stack trace through LogError.Write, and signals failure
' through its return value: Nothing for reads and -1 for writes. Reads use the
' BookingFeedback_SelectAll and BookingFeedback_Select procedures or an inline query filtered by
' booking. Each returned row passes through the DataRow constructor, which replaces NULLs with
' defaults. The insert reports the new id back through a ByRef argument filled from an InputOutput
' parameter.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Namespace DAL
Public Class BookingFeedback

#Region " Members "

    Private m_BookingFeedbackId As Integer = 0
Private m_BookingID As Integer = 0
Private m_CustomerContactID As Integer = 0
Private m_Rating As Integer = 0
Private m_Feedback As String = String.Empty
#End Region

#Region " Contructors "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal BookingFeedbackId As Integer,ByVal BookingID As Integer,ByVal CustomerContactID As Integer,ByVal Rating As Integer,ByVal Feedback As String)
        MyBase.New()
        m_BookingFeedbackId=      BookingFeedbackId
m_BookingID=      BookingID
m_CustomerContactID=      CustomerContactID
m_Rating=      Rating
m_Feedback=      Feedback
    End Sub
    ''' <summary>
    ''' Only BookingFeedbackId must be non-null; NULL in the other columns becomes 0 or an empty
    ''' string, so a row with no rating reads the same as one rated 0.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
    MyBase.New()
    m_BookingFeedbackId = CInt(Data("BookingFeedbackId"))
m_BookingID = 0 
If Not DBNull.Value.Equals(Data("BookingID")) Then
    m_BookingID = CInt(Data("BookingID"))
End If 
m_CustomerContactID = 0 
If Not DBNull.Value.Equals(Data("CustomerContactID")) Then
    m_CustomerContactID = CInt(Data("CustomerContactID"))
End If 
m_Rating = 0 
If Not DBNull.Value.Equals(Data("Rating")) Then
    m_Rating = CInt(Data("Rating"))
End If 
m_Feedback = "" 
If Not DBNull.Value.Equals(Data("Feedback")) Then
    m_Feedback = CStr(Data("Feedback"))
End If 
    End Sub
#End Region

#Region " Misc  "

    ''' <summary>
    ''' Returns the raw DataSet, or Nothing after logging when the procedure call fails.
    ''' </summary>
    Public Shared Function SelectAllBookingFeedback() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,"BookingFeedback_SelectAll",Nothing)
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' An empty table gives an empty list, while any failure, including one part-way through the
    ''' rows, gives Nothing rather than a partial list, so callers must test for Nothing separately.
    ''' </summary>
    Public Shared Function SelectAllAsListBookingFeedback() As List(Of BookingFeedback)
        Dim result As New List(Of BookingFeedback)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,"BookingFeedback_SelectAll",Nothing)
            For Each dr As DataRow In ds.Tables(0).Rows
                result.Add(New BookingFeedback(dr))
            Next
            Return result
        Catch ex As Exception
           LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same pattern filtered by booking: a booking without feedback yields an empty list, a failed
    ''' query yields Nothing.
    ''' </summary>
    Public Shared Function GetfeebackByBookingID(BookingID As Integer) As List(Of BookingFeedback)
        Dim result As New List(Of BookingFeedback)
        Try
            Dim ds As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "Select * from BookingFeedback where BookingID=@BookingID", params)

            For Each dr As DataRow In ds.Tables(0).Rows
                result.Add(New BookingFeedback(dr))
            Next
            Return result
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing both when no row matches and when the query fails, so the two cases differ
    ''' only in the error log.
    ''' </summary>
    Public Shared Function SelectBookingFeedback(ByVal BookingFeedbackId as Integer) As BookingFeedback
    Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingFeedbackId",SqlDbType.Int,0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingFeedbackId 

    Try
        Dim ds as DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,"BookingFeedback_Select", params)
        If ds is Nothing Then
            Return Nothing
        End If 
        If ds.Tables.Count<1 Then
            Return Nothing
        End If
        If ds.Tables(0).Rows.Count< 1 Then
            Return nothing
        End if

        return new BookingFeedback(ds.Tables(0).Rows(0))
    Catch ex as Exception  
       LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
    End Try 
    Return Nothing
End Function

''' <summary>
''' Returns 0 once the procedure runs without an exception and -1 after logging a failure. The
''' scalar result is discarded, so 0 does not confirm that any row was changed.
''' </summary>
Public Shared Function UpdateBookingFeedback(ByVal BookingFeedbackId As Integer,ByVal BookingID As Integer,ByVal CustomerContactID As Integer,ByVal Rating As Integer,ByVal Feedback As String) As Integer 
	Dim params(4) As SqlParameter
	params(0) = New SqlParameter("@BookingFeedbackId",SqlDbType.Int,0)
	params(0).Direction = ParameterDirection.Input
	params(0).Value = BookingFeedbackId 

	params(1) = New SqlParameter("@BookingID",SqlDbType.Int,0)
	params(1).Direction = ParameterDirection.Input
	params(1).Value = BookingID 

	params(2) = New SqlParameter("@CustomerContactID",SqlDbType.Int)
	params(2).Direction = ParameterDirection.Input
	params(2).Value = CustomerContactID 

	params(3) = New SqlParameter("@Rating",SqlDbType.Int)
	params(3).Direction = ParameterDirection.Input
	params(3).Value = Rating 

	' No size is given here, so SqlClient infers it from the string's length; the insert below
	' fixes it at 1024 characters and truncates longer text.
	params(4) = New SqlParameter("@Feedback",SqlDbType.VarChar)
	params(4).Direction = ParameterDirection.Input
	params(4).Value = Feedback 

	Try
        Sqlhelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingFeedback_Update", params)
        Return 0
	Catch ex as Exception
        LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
	End Try 
	Return -1
End Function
''' <summary>
''' Success returns 1 here but 0 from the update and insert, so callers should test these methods
''' against -1 for failure.
''' </summary>
Public Shared Function DeleteBookingFeedback(ByVal BookingFeedbackId as Integer)As Integer 
    Dim params(0) As SqlParameter
    params(0) = New SqlParameter("@BookingFeedbackId",SqlDbType.Int,0)
    params(0).Direction = ParameterDirection.Input
    params(0).Value = BookingFeedbackId 

    Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "delete from BookingFeedback where BookingFeedbackId=@BookingFeedbackId", params)
        Return 1
    Catch ex as Exception 
        LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
    End Try 
    Return -1
End Function
''' <summary>
''' Returns 0 on success with BookingFeedbackId set to the id the procedure wrote back; on failure
''' it returns -1 and BookingFeedbackId keeps the value passed in.
''' </summary>
Public Shared Function InsertBookingFeedback(ByVal BookingID As Integer,ByVal CustomerContactID As Integer,ByVal Rating As Integer,ByVal Feedback As String,ByRef BookingFeedbackId As Integer) As Integer
	Dim params(4) As SqlParameter
	params(0) = New SqlParameter("@BookingID",SqlDbType.Int,0)
	params(0).Direction = ParameterDirection.Input
	params(0).Value = BookingID 

	params(1) = New SqlParameter("@CustomerContactID",SqlDbType.Int)
	params(1).Direction = ParameterDirection.Input
	params(1).Value = CustomerContactID 

	params(2) = New SqlParameter("@Rating",SqlDbType.Int)
	params(2).Direction = ParameterDirection.Input
	params(2).Value = Rating 

	params(3) = New SqlParameter("@Feedback",SqlDbType.VarChar, 1024)
	params(3).Direction = ParameterDirection.Input
	params(3).Value = Feedback 

    params(4) = New SqlParameter("@BookingFeedbackId", SqlDbType.Int, 0)
	' InputOutput lets the procedure both read the incoming value and overwrite it; the value is
	' read back only after execution has finished.
	params(4).Direction = ParameterDirection.InputOutput
	params(4).Value = BookingFeedbackId

    Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingFeedback_Insert", params)
        ' If the procedure leaves the output NULL, CInt throws, and the catch below logs it and
        ' returns -1.
        BookingFeedbackId = CInt(params(4).Value)
        Return 0
    Catch ex As Exception
        LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
    End Try
    Return -1
End Function

#End Region

#Region " Public Properties "

	 Public Property BookingFeedbackId As Integer
     Get 
    	return m_BookingFeedbackId
      End Get
      Set 
    	m_BookingFeedbackId= Value
      End Set
     End Property 

	 Public Property BookingID As Integer
     Get 
    	return m_BookingID
      End Get
      Set 
    	m_BookingID= Value
      End Set
     End Property 

	 Public Property CustomerContactID As Integer
     Get 
    	return m_CustomerContactID
      End Get
      Set 
    	m_CustomerContactID= Value
      End Set
     End Property 

	 Public Property Rating As Integer
     Get 
    	return m_Rating
      End Get
      Set 
    	m_Rating= Value
      End Set
     End Property 

	 Public Property Feedback As String
     Get 
    	return m_Feedback
      End Get
      Set 
    	m_Feedback= Value
      End Set
     End Property 

#End Region

End Class
End Namespace
