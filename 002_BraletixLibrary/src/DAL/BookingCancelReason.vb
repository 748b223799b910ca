' Maps rows of the BookingCancelReason table to objects and exposes the table's queries as shared
' methods, each opening its own connection from Utils.ConnectionString through SqlHelper. An
' instance is built either from explicit values or from a DataRow. SelectBookingCancelReason is
' the only method that turns a query result into an instance, while SelectAllBookingCancelReason
' hands back the raw DataSet. Saving goes through the Save_BookingCancelReason stored procedure,
' which reports the row id in its first result row. Database errors reach the caller: the catch
' blocks rethrow, and DeleteBookingCancelReason has none.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data

Namespace DAL
Public Class BookingCancelReason

#Region " Members "

    Private m_Id As Integer = 0
    Private m_Code As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' Nullable so that a colour stored as NULL stays distinct from every integer colour value.
    ''' </summary>
    Private m_LineColor As Nullable (Of Integer)
#End Region

#Region " Contructors "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ID As Integer, ByVal Code As String, ByVal Description As String, ByVal LineColor As Nullable (Of Integer))
        MyBase.New()
        m_Id = ID
        m_Code = Code
        m_Description = Description
        m_LineColor = LineColor
    End Sub
    ''' <summary>
    ''' Expects the columns Id, Code, Description and LineColor; a NULL in Id, Code or Description
    ''' makes CInt or CStr throw, so only LineColor may be empty.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        MyBase.New()
        m_Id = CInt(Data("Id"))
        m_Code = CStr(Data("Code"))
        m_Description = CStr(Data("Description"))
        ' LineColor starts empty and is set only when the column holds a value, so a NULL colour
        ' becomes Nothing instead of failing the cast.
        m_LineColor = Nothing
        If Not DBNull.Value.Equals(Data("LineColor")) Then
            m_LineColor = DirectCast(Data("LineColor"), Nullable(Of Integer))
        End If
    End Sub
#End Region

#Region " Misc  "

    Public Shared Function SelectAllBookingCancelReason() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "Select * from BookingCancelReason", Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when no row has the given ID; if several rows share it, only the first
    ''' returned row is used.
    ''' </summary>
    Public Shared Function SelectBookingCancelReason(ByVal ID As Integer) As BookingCancelReason      
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from BookingCancelReason where ID=@ID", params)

            ' These checks turn an empty result into Nothing instead of an exception from indexing
            ' a missing table or row.
            If (ds Is Nothing) Then Return Nothing
            If (ds.Tables.Count < 1) Then Return Nothing
            If (ds.Tables(0).Rows.Count < 1) Then Return Nothing

            Return New BookingCancelReason(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns the integer in the id column of the first row of the first table the procedure
    ''' returns; if the procedure returns no table or no row, the indexing throws and the exception
    ''' is rethrown.
    ''' </summary>
    Public Shared Function SaveBookingCancelReason(ByVal ID As Integer, ByVal Code As String, ByVal Description As String, ByVal LineColor As Nullable (Of Integer)) As Integer
        Dim params(3) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        ' With a declared size, SqlClient truncates longer input strings, so Code is cut at 50
        ' characters and Description at 100.
        params(1) = New SqlParameter("@Code", SqlDbType.NVarChar, 50)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Code

        params(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Description

        params(3) = New SqlParameter("@LineColor", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        If (LineColor.HasValue AndAlso LineColor.HasValue) Then
            params(3).Value = LineColor.Value
        Else
            ' DBNull.Value sends an explicit SQL NULL for a missing colour, whereas leaving Value
            ' as Nothing would mark the parameter as not supplied.
            params(3).Value = DBNull.Value
        End If

        Try
            Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_BookingCancelReason", params).Tables(0).Rows(0)("id"))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The scalar result is discarded, and deleting an ID that does not exist completes without
    ''' error.
    ''' </summary>
    Public Shared Sub DeleteBookingCancelReason(ByVal ID As Integer)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "Delete from BookingCancelReason where ID=@ID", params)
    End Sub

#End Region

#Region " Public Properties "

    Public Property ID() As Integer
        Get
            Return m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(ByVal Value As String)
            m_Code = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property

    Public Property LineColor() As Nullable(Of Integer)
        Get
            Return m_LineColor
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            m_LineColor = Value
        End Set
    End Property

#End Region

End Class
End Namespace
