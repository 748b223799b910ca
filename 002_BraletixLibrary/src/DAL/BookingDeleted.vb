' Moves records between the BookingDeleted_* stored procedures and BookingDeleted objects through
' the SqlHelper data block, using Utils.ConnectionString for every call. Read methods run
' BookingDeleted_SelectAll or BookingDeleted_Select and turn each returned DataRow into an object
' through the DataRow constructor. Write methods pass typed, named parameters to the update,
' delete and insert procedures. Every data call sits in a Try block, so no exception reaches the
' caller: reads report failure as Nothing, and writes return -1 on failure and 0 on success. The
' fields and properties only hold values and make no database calls.
Imports Microsoft.ApplicationBlocks.Data
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Namespace DAL

    Public Class BookingDeleted

        Private m_BookingDeleteID As Long = 0
        Private m_BookingID As Int32 = 0
        Private m_DelectedBy As Int32 = 0
        Private m_Reason As String = ""
        ''' <summary>
        ''' Defaults to DateTime.MinValue, which is below the range of the SQL datetime type.
        ''' Passing this default to UpdateBookingDeleted or InsertBookingDeleted makes the procedure
        ''' call fail, and those methods report that as -1.
        ''' </summary>
        Private m_DeletedDate As DateTime = DateTime.MinValue


        Public Sub New()
        End Sub

        Public Sub New( _
                    ByVal BookingDeleteID As Long, _
                    ByVal BookingID As Int32, _
                    ByVal DelectedBy As Int32, _
                    ByVal Reason As String, _
                    ByVal DeletedDate As DateTime)
            m_BookingDeleteID = BookingDeleteID
            m_BookingID = BookingID
            m_DelectedBy = DelectedBy
            m_Reason = Reason
            m_DeletedDate = DeletedDate
        End Sub

        ''' <summary>
        ''' Each column is assigned through an implicit conversion, so the row must carry all five
        ''' columns with non-null values of compatible types. A missing column or a DBNull throws
        ''' here, and SelectAllAsListBookingDeleted and SelectBookingDeleted turn that into a
        ''' Nothing result.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_BookingDeleteID = Data("BookingDeleteID")
            m_BookingID = Data("BookingID")
            m_DelectedBy = Data("DelectedBy")
            m_Reason = Data("Reason")
            m_DeletedDate = Data("DeletedDate")
        End Sub

#Region "Read"


        ''' <summary>
        ''' Sends no parameters; on any exception the caller gets Nothing instead of a DataSet.
        ''' </summary>
        Public Shared Function SelectAllBookingDeleted() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_SelectAll", Nothing)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Converts the first result table row by row. An empty table yields an empty list. A
        ''' database error, a Nothing DataSet or a row that fails conversion yields Nothing, and any
        ''' rows already added are discarded.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingDeleted() As List(Of BookingDeleted)
            Dim oList As New List(Of BookingDeleted)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_SelectAll", Nothing)
                For Each dr As DataRow In ds.Tables(0).Rows
                    oList.Add(New BookingDeleted(dr))
                Next
                Return oList
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Builds a one-element parameter array (upper bound 0) for the key. It then returns
        ''' Nothing for a Nothing DataSet, for no tables and for no rows; when the procedure returns
        ''' several rows, only the first becomes the result.
        ''' </summary>
        Public Shared Function SelectBookingDeleted(ByVal BookingDeleteID As Long) As BookingDeleted
            Dim cmdParms As SqlClient.SqlParameter() = New SqlClient.SqlParameter(0) {}

            cmdParms(0) = New SqlClient.SqlParameter("@BookingDeleteID", SqlDbType.BigInt, 8)
            cmdParms(0).Direction = ParameterDirection.Input
            cmdParms(0).Value = BookingDeleteID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_Select", cmdParms)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New BookingDeleted(ds.Tables(0).Rows(0))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region "Write"


        ''' <summary>
        ''' All five values are sent by name, so the array order need not match the procedure's
        ''' parameter order. The scalar result is discarded, and Return Nothing in an Integer
        ''' function yields 0, so success returns 0 and any exception returns -1.
        ''' </summary>
        Public Shared Function UpdateBookingDeleted(ByVal BookingDeleteID As Long, ByVal BookingID As Int32, ByVal DelectedBy As Int32, ByVal Reason As String, ByVal DeletedDate As DateTime) As Integer
            Dim cmdParms As SqlClient.SqlParameter() = New SqlClient.SqlParameter(4) {}

            cmdParms(0) = New SqlClient.SqlParameter("@BookingDeleteID", SqlDbType.BigInt, 8)
            cmdParms(0).Direction = ParameterDirection.Input
            cmdParms(0).Value = BookingDeleteID

            cmdParms(1) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
            cmdParms(1).Direction = ParameterDirection.Input
            cmdParms(1).Value = BookingID

            cmdParms(2) = New SqlClient.SqlParameter("@DelectedBy", SqlDbType.Int, 4)
            cmdParms(2).Direction = ParameterDirection.Input
            cmdParms(2).Value = DelectedBy

            cmdParms(3) = New SqlClient.SqlParameter("@Reason", SqlDbType.VarChar, 1024)
            cmdParms(3).Direction = ParameterDirection.Input
            cmdParms(3).Value = Reason

            cmdParms(4) = New SqlClient.SqlParameter("@DeletedDate", SqlDbType.DateTime, 8)
            cmdParms(4).Direction = ParameterDirection.Input
            cmdParms(4).Value = DeletedDate

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_Update", cmdParms)
                Return Nothing
            Catch ex As Exception
                Return -1
            End Try
        End Function


        ''' <summary>
        ''' Returns 0 when the delete procedure runs without error and -1 on any exception. The
        ''' scalar result is not examined, so the return value shows only whether the call threw,
        ''' not whether a row was removed.
        ''' </summary>
        Public Shared Function DeleteBookingDeleted(ByVal BookingDeleteID As Long) As Integer
            Dim cmdParms As SqlClient.SqlParameter() = New SqlClient.SqlParameter(0) {}

            cmdParms(0) = New SqlClient.SqlParameter("@BookingDeleteID", SqlDbType.BigInt, 8)
            cmdParms(0).Direction = ParameterDirection.Input
            cmdParms(0).Value = BookingDeleteID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_Delete", cmdParms)
                Return Nothing
            Catch ex As Exception
                Return -1
            End Try

        End Function


        Public Shared Function InsertBookingDeleted(ByVal BookingID As Int32, ByVal DelectedBy As Int32, ByVal Reason As String, ByVal DeletedDate As DateTime, ByRef BookingDeleteID As Long) As Integer
            Dim cmdParms As SqlClient.SqlParameter() = New SqlClient.SqlParameter(4) {}

            cmdParms(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
            cmdParms(0).Direction = ParameterDirection.Input
            cmdParms(0).Value = BookingID

            cmdParms(1) = New SqlClient.SqlParameter("@DelectedBy", SqlDbType.Int, 4)
            cmdParms(1).Direction = ParameterDirection.Input
            cmdParms(1).Value = DelectedBy

            cmdParms(2) = New SqlClient.SqlParameter("@Reason", SqlDbType.VarChar, 1024)
            cmdParms(2).Direction = ParameterDirection.Input
            cmdParms(2).Value = Reason

            cmdParms(3) = New SqlClient.SqlParameter("@DeletedDate", SqlDbType.DateTime, 8)
            cmdParms(3).Direction = ParameterDirection.Input
            cmdParms(3).Value = DeletedDate

            ' The key parameter is InputOutput: the caller's incoming value is sent, and whatever
            ' value the procedure leaves in it is read back after execution.
            cmdParms(4) = New SqlClient.SqlParameter("@BookingDeleteID", SqlDbType.BigInt, 8)
            cmdParms(4).Direction = ParameterDirection.InputOutput
            cmdParms(4).Value = BookingDeleteID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDeleted_Insert", cmdParms)
                ' Runs only after a successful call, so on failure the ByRef argument keeps the
                ' caller's value. A DBNull output makes this conversion throw, which is returned
                ' as -1 with the argument unchanged.
                BookingDeleteID = CType(cmdParms(4).Value, Long)
                Return Nothing
            Catch ex As Exception
                Return -1
            End Try

        End Function

#End Region

#Region "Public Properties"

        Public Property BookingDeleteID As Long
            Get
                Return m_BookingDeleteID
            End Get
            Set(Value As Long)
                m_BookingDeleteID = Value
            End Set
        End Property

        Public Property BookingID As Int32
            Get
                Return m_BookingID
            End Get
            Set(Value As Int32)
                m_BookingID = Value
            End Set
        End Property

        Public Property DelectedBy As Int32
            Get
                Return m_DelectedBy
            End Get
            Set(Value As Int32)
                m_DelectedBy = Value
            End Set
        End Property

        Public Property Reason As String
            Get
                Return m_Reason
            End Get
            Set(Value As String)
                m_Reason = Value
            End Set
        End Property

        Public Property DeletedDate As DateTime
            Get
                Return m_DeletedDate
            End Get
            Set(Value As DateTime)
                m_DeletedDate = Value
            End Set
        End Property


#End Region

    End Class

End Namespace
