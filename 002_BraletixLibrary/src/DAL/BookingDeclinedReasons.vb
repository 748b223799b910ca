' Maps rows of the BookingDeclinedReasons table to objects and wraps the SQL that lists, loads,
' saves and deletes them. An instance is a plain holder, filled either from explicit values or
' from a DataRow. The shared methods do the database work and return a DataTable, a single
' instance or the saved id. selectByID runs a parameterised query and passes its first row to the
' DataRow constructor, so that constructor's column names must match the table's. declinedReason
' does not read the table directly; it goes through the spDeclineBooking procedure in its "reason"
' mode.
Imports System.Data.SqlClient
Imports Braletix
Imports Braletix.Utils
Imports Braletix.DataValue
Namespace DAL
Public Class BookingDeclinedReasons

    Private m_Id As Integer = 0
    Private m_Code As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' The only nullable field. Nothing means the row's LineColor column holds NULL, and save
    ''' writes Nothing back as DBNull.
    ''' </summary>
    Private m_LineColor As Nullable(Of Integer)

    Public Sub New()

    End Sub

    Public Sub New(ByVal Id As Integer,
                   ByVal Code As String,
                   ByVal Description As String, ByVal LineColor As Nullable(Of Integer))

        m_Id = Id
        m_Code = Code
        m_Description = Description
        m_LineColor = LineColor
    End Sub

    ''' <summary>
    ''' Id, Code and Description are copied from the row without a DBNull check, so those columns
    ''' must exist and be non-null or the conversion throws. Only LineColor is tested for DBNull.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)

        m_Id = Data("Id")
        m_Code = Data("Code")
        m_Description = Data("Description")

        ' Reset first so that a DBNull column leaves the colour empty instead of failing the
        ' conversion to Integer.
        m_LineColor = Nothing
        If Not DBNull.Value.Equals(Data("LineColor")) Then _
        m_LineColor = Data("LineColor")

    End Sub

    Public Property ID() As Integer
        Get
            Return m_Id
        End Get
        Set(Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(Value As String)
            m_Code = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(Value As String)
            m_Description = Value
        End Set
    End Property

    Public Shared Function declinedReason() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "reason"
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDeclineBooking", parameters).Tables(0)
    End Function
    Public Property LineColor() As Nullable(Of Integer)
        Get
            Return m_LineColor
        End Get
        Set(Value As Nullable(Of Integer))
            m_LineColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Unfiltered query that returns every row and column of the table as one DataTable.
    ''' </summary>
    Public Shared Function selectAll() As DataTable
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "Select * from BookingDeclinedReasons").Tables(0)
    End Function

    ''' <summary>
    ''' Returns Nothing when no dataset, no table or no row comes back, for example an ID with no
    ''' matching record. Otherwise only the first row is used to build the instance.
    ''' </summary>
    Public Shared Function selectByID(ByVal ID As Integer) As BookingDeclinedReasons
        Dim parameters() As SqlParameter = New SqlParameter(0) {}
        parameters(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from BookingDeclinedReasons where ID=@ID", parameters)
            If (ds Is Nothing) Then Return Nothing
            If (ds.Tables.Count < 1) Then Return Nothing
            If (ds.Tables(0).Rows.Count < 1) Then Return Nothing
            Return New BookingDeclinedReasons(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes through save_BookingDeclinedReasons and returns the "id" column of the first row the
    ''' procedure selects, so the procedure must return a result set. Code and Description are sized
    ''' to 50 and 100 characters.
    ''' </summary>
    Public Shared Function save(ByVal ID As Integer, ByVal Code As String, ByVal Description As String, ByVal LineColor As Nullable(Of Integer)) As Integer
        Dim parameters() As SqlParameter = New SqlParameter(3) {}
        parameters(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID
        parameters(1) = New SqlParameter("@Code", SqlDbType.NVarChar, 50)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Code
        parameters(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Description
        parameters(3) = New SqlParameter("@LineColor", SqlDbType.Int)
        parameters(3).Direction = ParameterDirection.Input
        If LineColor.HasValue AndAlso LineColor.HasValue Then
            parameters(3).Value = LineColor.Value
        Else
            ' A LineColor without a value goes out as DBNull, so the column is stored as NULL
            ' rather than 0.
            parameters(3).Value = DBNull.Value
        End If
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_BookingDeclinedReasons", parameters)
            Return ds.Tables(0).Rows(0)("id")
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Runs the delete through ExecuteScalar and ignores the result. An ID that matches no row
    ''' deletes nothing and raises no error.
    ''' </summary>
    Public Shared Sub delete(ByVal ID As Integer)
        Dim parameters() As SqlParameter = New SqlParameter(0) {}
        parameters(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Delete from BookingDeclinedReasons where ID=@ID", parameters)
    End Sub

End Class
End Namespace
