' Maps rows of a link table between bookings and dump sites onto objects, and wraps the stored
' procedures that list, read, update, delete and insert those links. Every shared method builds
' its SqlParameter array, calls SqlHelper with Utils.ConnectionString, and turns any exception
' into Nothing or -1 rather than letting it reach the caller. The DataRow constructor is where
' result columns become fields, and both read methods that return objects go through it. Insert
' sends the link ID as an InputOutput parameter and copies the value the procedure leaves there
' back into the caller's ByRef variable.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class BookingDumpSiteLink
        ''' <summary>
        ''' Defaults of 0 and an empty string are what an object built with the empty constructor
        ''' holds until its properties are set.
        ''' </summary>
        Private m_BookingDumpSiteLinkID As Integer = 0
        Private m_BookingID As Integer = 0
        Private m_DumpSiteID As Integer = 0
        Private m_OrderID As String = ""

        Sub New()
        End Sub

        Sub New(ByVal BookingDumpSiteLinkID As Integer, BookingID As Integer, DumpSiteID As Integer, OrderID As String)
            m_BookingDumpSiteLinkID = BookingDumpSiteLinkID
            m_BookingID = BookingID
            m_DumpSiteID = DumpSiteID
            m_OrderID = OrderID
        End Sub

        ''' <summary>
        ''' Column names must match the result set of the select procedures. A DBNull in any column
        ''' fails the implicit conversion, and the calling select method then returns Nothing.
        ''' </summary>
        Sub New(Data As DataRow)
            m_BookingDumpSiteLinkID = Data.Item("BookingDumpSiteLinkID")
            m_BookingID = Data.Item("BookingID")
            m_DumpSiteID = Data.Item("DumpSiteID")
            m_OrderID = Data.Item("OrderID")
        End Sub

        ''' <summary>
        ''' Passing Nothing as the parameter array sends no parameters. The result is the raw
        ''' DataSet, or Nothing if the call throws.
        ''' </summary>
        Public Shared Function SelectAllBookingDumpSiteLink() As System.Data.DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_SelectAll", Nothing)
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' A result table with no rows gives an empty list. A missing table or any failed row
        ''' conversion is caught and gives Nothing, so callers must check for both Nothing and Count
        ''' = 0.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingDumpSiteLink() As Generic.List(Of BookingDumpSiteLink)
            Dim Result As New Generic.List(Of BookingDumpSiteLink)

            Try
                Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_SelectAll", Nothing)
                For Each DR As DataRow In DS.Tables(0).Rows
                    Result.Add(New BookingDumpSiteLink(DR))
                Next
                Return Result
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Only the first row is used. No DataSet, no table, no rows and a thrown exception all
        ''' give the same Nothing.
        ''' </summary>
        Public Shared Function SelectBookingDumpSiteLink(BookingDumpSiteLinkID As Integer) As BookingDumpSiteLink
            Dim Params(0) As SqlParameter

            Params(0) = New SqlParameter("@BookingDumpSiteLinkID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BookingDumpSiteLinkID
            Try
                Dim DS As System.Data.DataSet
                DS = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Select", Params)
                If DS Is Nothing Then Return Nothing
                If DS.Tables.Count < 1 Then Return Nothing
                If DS.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New BookingDumpSiteLink(DS.Tables(0).Rows(0))

            Catch ex As Exception

            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' The value from ExecuteScalar is discarded, so 0 means only that no exception occurred,
        ''' and -1 means one did.
        ''' </summary>
        Public Shared Function UpdateBookingDumpSiteLink(BookingDumpSiteLinkID As Integer, BookingID As Integer, DumpSiteID As Integer, OrderID As String) As Integer
            Dim Params(3) As SqlParameter

            Params(0) = New SqlParameter("@BookingDumpSiteLinkID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BookingDumpSiteLinkID
            Params(1) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = BookingID
            Params(2) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = DumpSiteID
            ' Giving the parameter a size of 20 caps how many characters of OrderID are sent.
            Params(3) = New SqlParameter("@OrderID", SqlDbType.NVarChar, 20)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = OrderID
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Update", Params)
                Return 0
            Catch ex As Exception

            End Try
            Return -1
        End Function

        ''' <summary>
        ''' This uses the same 0 or -1 convention as the update method, and it likewise ignores any
        ''' scalar result.
        ''' </summary>
        Public Shared Function DeleteBookingDumpSiteLink(ByVal BookingDumpSiteLinkID As Integer) As Integer
            Dim Params(0) As SqlParameter

            Params(0) = New SqlParameter("@BookingDumpSiteLinkID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BookingDumpSiteLinkID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Delete", Params)
                Return 0
            Catch ex As Exception

            End Try
            Return -1
        End Function

        ''' <summary>
        ''' The new ID comes back through the ByRef argument and not through the return value, which
        ''' is only 0 or -1.
        ''' </summary>
        Public Shared Function InsertBookingDumpSiteLink(BookingID As Integer, DumpSiteID As Integer, OrderID As String, ByRef BookingDumpSiteLinkID As Integer) As Integer
            Dim Params(3) As SqlParameter

            Params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BookingID
            Params(1) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = DumpSiteID
            Params(2) = New SqlParameter("@OrderID", SqlDbType.NVarChar, 20)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = OrderID
            Params(3) = New SqlParameter("@BookingDumpSiteLinkID", SqlDbType.Int, 4)
            Params(3).Direction = ParameterDirection.InputOutput
            ' The caller's incoming value is sent as well. For example, a caller passes 0, the
            ' procedure sets 57, and the variable then holds 57.
            Params(3).Value = BookingDumpSiteLinkID
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Insert", Params)
                ' This runs only after the call succeeds. If the procedure leaves the output NULL,
                ' the conversion throws, the method returns -1, and the caller's variable keeps
                ' its old value.
                BookingDumpSiteLinkID = Params(3).Value
                Return 0
            Catch ex As Exception

            End Try
            Return -1
        End Function

        ''' <summary>
        ''' The properties change only this object. Nothing reaches the database until these values
        ''' are passed to the update or insert method.
        ''' </summary>
        Public Property BookingDumpSiteLinkID() As Integer
            Get
                Return m_BookingDumpSiteLinkID
            End Get
            Set(ByVal value As Integer)
                m_BookingDumpSiteLinkID = value
            End Set
        End Property

        Public Property BookingID() As Integer
            Get
                Return m_BookingID
            End Get
            Set(ByVal value As Integer)
                m_BookingID = value
            End Set
        End Property

        Public Property DumpSiteID() As Integer
            Get
                Return m_DumpSiteID
            End Get
            Set(ByVal value As Integer)
                m_DumpSiteID = value
            End Set
        End Property

        Public Property OrderID() As String
            Get
                Return m_OrderID
            End Get
            Set(ByVal value As String)
                m_OrderID = value
            End Set
        End Property

    End Class
End Namespace
