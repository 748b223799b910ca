' Holds one docketed recurrent booking row, made up of a docket number, a parent booking, start
' and end booking IDs and start and end dates. Shared methods call stored procedures through
' SqlHelper to list, fetch, insert, update and delete such rows. Read methods pass each DataRow to
' the DataRow constructor, which turns null booking IDs into 0. Write methods take each column as
' a separate argument and return 0 on success or -1 after logging an exception with
' LogError.Write. Read failures are logged and yield Nothing.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class DocketedRecurrentBooking
    Private m_DocRecBookID As Int32 = 0
    Private m_DocketNum As String = ""
    Private m_ParentBookingID As Int32 = 0
    Private m_StartBookingID As Int32 = 0
    ''' <summary>
    ''' Assigning Nothing to a Date gives the type's default, midnight on 1 January of year 1, so an
    ''' unset date holds that value rather than a null.
    ''' </summary>
    Private m_StartDate As Date = Nothing
    Private m_EndBookingID As Int32 = 0
    Private m_EndDate As Date = Nothing

    Sub New()

    End Sub

    Public Sub New( _
                DocRecBookID As Int32, _
                DocketNum As String, _
                ParentBookingID As Int32, _
                StartBookingID As Int32, _
                StartDate As Date, _
                EndBookingID As Int32, _
                EndDate As Date _
            )

        m_DocRecBookID = DocRecBookID
        m_DocketNum = DocketNum
        m_ParentBookingID = ParentBookingID
        m_StartBookingID = StartBookingID
        m_StartDate = StartDate
        m_EndBookingID = EndBookingID
        m_EndDate = EndDate

    End Sub

    ''' <summary>
    ''' The three booking-ID columns may be DBNull and then stay at 0, while DocRecBookID,
    ''' DocketNum, StartDate and EndDate are read without a check and must be non-null or the
    ''' conversion throws.
    ''' </summary>
    Sub New(Data As DataRow)
        m_DocRecBookID = Data("DocRecBookID")
        m_DocketNum = Data("DocketNum")
        If Not IsDBNull(Data("ParentBookingID")) Then
            m_ParentBookingID = Data("ParentBookingID")
        End If
        If Not IsDBNull(Data("StartBookingID")) Then
            m_StartBookingID = Data("StartBookingID")
        End If
        m_StartDate = Data("StartDate")
        If Not IsDBNull(Data("EndBookingID")) Then
            m_EndBookingID = Data("EndBookingID")
        End If
        m_EndDate = Data("EndDate")
    End Sub

    Shared Function SelectAllDocketedRecurrentBooking() As DataSet
        Try
            ' Returns the raw DataSet, or Nothing after logging if the call throws.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    Shared Function SelectAllAsListDocketedRecurrentBooking() As List(Of DocketedRecurrentBooking)

        Dim olist As New List(Of DocketedRecurrentBooking)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_SelectAll", Nothing)
            ' A missing dataset or table makes this line throw inside the Try, so Nothing means
            ' failure, while an empty list means the procedure returned no rows.
            For Each row As DataRow In ds.Tables(0).Rows
                olist.Add(New DocketedRecurrentBooking(row))
            Next
            Return olist
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    Shared Function SelectDocketedRecurrentBooking( _
            ByVal DocRecBookID As Int32 _
            ) As DocketedRecurrentBooking

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) { _
                New SqlClient.SqlParameter("@DocRecBookID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocRecBookID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_Select", params)

            ' A missing dataset, table or row each gives Nothing; rows after the first are
            ' ignored.
            If IsNothing(ds) Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New DocketedRecurrentBooking(ds.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures, including a conversion error in the row constructor, are logged, and the
            ' method then falls through to return Nothing.
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    Shared Function UpdateDocketedRecurrentBooking( _
            ByVal DocRecBookID As Int32, _
            ByVal DocketNum As String, _
            ByVal ParentBookingID As Int32, _
            ByVal StartBookingID As Int32, _
            ByVal StartDate As Date, _
            ByVal EndBookingID As Int32, _
            ByVal EndDate As Date _
            ) As Integer

        ' The seven parameters, indexes 0 to 6, must match the procedure's parameter names;
        ' @DocketNum is declared as NVarChar of size 10 and both dates as 8-byte DateTime.
        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(6) { _
                New SqlClient.SqlParameter("@DocRecBookID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@DocketNum", SqlDbType.NVarChar, 10), _
                New SqlClient.SqlParameter("@ParentBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@StartBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime, 8), _
                New SqlClient.SqlParameter("@EndBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime, 8) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocRecBookID
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DocketNum
        params(2).Direction = ParameterDirection.Input
        ' A booking ID that the row constructor turned from DBNull into 0 is written back here as
        ' 0, not as NULL.
        params(2).Value = ParentBookingID
        params(3).Direction = ParameterDirection.Input
        params(3).Value = StartBookingID
        params(4).Direction = ParameterDirection.Input
        ' SQL Server's DateTime type starts in 1753, so an unset Date (year 1) fails when the
        ' command runs, and the method logs the error and returns -1.
        params(4).Value = StartDate
        params(5).Direction = ParameterDirection.Input
        params(5).Value = EndBookingID
        params(6).Direction = ParameterDirection.Input
        params(6).Value = EndDate

        Try
            ' The scalar result is discarded; 0 only means that no exception reached this method,
            ' not that a row with this DocRecBookID was changed.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_Update", params)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    Shared Function DeleteDocketedRecurrentBooking( _
            ByVal DocRecBookID As Int32 _
            ) As Integer

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) { _
                New SqlClient.SqlParameter("@DocRecBookID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocRecBookID

        Try
            ' Returns 0 whenever the call completes without an exception; whether a row existed is
            ' not checked here.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_Delete", params)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    Shared Function InsertDocketedRecurrentBooking( _
            ByVal DocketNum As String, _
            ByVal ParentBookingID As Int32, _
            ByVal StartBookingID As Int32, _
            ByVal StartDate As Date, _
            ByVal EndBookingID As Int32, _
            ByVal EndDate As Date, _
            ByRef DocRecBookID As Int32 _
            ) As Integer

        ' Unlike in the update, the key here is the last parameter, at index 6, so the read-back
        ' below must use that index.
        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(6) { _
                New SqlClient.SqlParameter("@DocketNum", SqlDbType.NVarChar, 10), _
                New SqlClient.SqlParameter("@ParentBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@StartBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime, 8), _
                New SqlClient.SqlParameter("@EndBookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime, 8), _
                New SqlClient.SqlParameter("@DocRecBookID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketNum
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ParentBookingID
        params(2).Direction = ParameterDirection.Input
        params(2).Value = StartBookingID
        params(3).Direction = ParameterDirection.Input
        params(3).Value = StartDate
        params(4).Direction = ParameterDirection.Input
        params(4).Value = EndBookingID
        params(5).Direction = ParameterDirection.Input
        params(5).Value = EndDate
        ' InputOutput lets the procedure replace the caller's starting value with the new key.
        params(6).Direction = ParameterDirection.InputOutput
        params(6).Value = DocRecBookID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_Insert", params)
            ' This line runs only after the call succeeds; a DBNull key would fail the conversion,
            ' so the method returns -1 and leaves the caller's variable unchanged.
            DocRecBookID = params(6).Value
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' This is the key that Select, Update and Delete take; it is 0 for an instance built with the
    ''' empty constructor.
    ''' </summary>
    Public Property DocRecBookID() As Int32
        Get
            Return m_DocRecBookID
        End Get
        Set(ByVal Value As Int32)
            m_DocRecBookID = Value
        End Set
    End Property
    Public Property DocketNum() As String
        Get
            Return m_DocketNum
        End Get
        Set(ByVal Value As String)
            m_DocketNum = Value
        End Set
    End Property
    Public Property ParentBookingID() As Int32
        Get
            Return m_ParentBookingID
        End Get
        Set(ByVal Value As Int32)
            m_ParentBookingID = Value
        End Set
    End Property
    Public Property StartBookingID() As Int32
        Get
            Return m_StartBookingID
        End Get
        Set(ByVal Value As Int32)
            m_StartBookingID = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the year-1 default when the instance was neither loaded from a row nor set.
    ''' </summary>
    Public Property StartDate() As Date
        Get
            Return m_StartDate
        End Get
        Set(ByVal Value As Date)
            m_StartDate = Value
        End Set
    End Property
    Public Property EndBookingID() As Int32
        Get
            Return m_EndBookingID
        End Get
        Set(ByVal Value As Int32)
            m_EndBookingID = Value
        End Set
    End Property
    Public Property EndDate() As Date
        Get
            Return m_EndDate
        End Get
        Set(ByVal Value As Date)
            m_EndDate = Value
        End Set
    End Property

End Class
End Namespace
