' Data access for report groups and reports. Each class holds one database row in private fields
' behind properties, and exposes shared methods that call stored procedures through SqlHelper with
' the shared ConnectionString. Reads return either a raw DataSet or objects built by the DataRow
' constructors, which map named columns into the fields. Writes build SqlParameter arrays whose
' names, types and sizes must match the stored procedure signatures, and return 0 when the call
' completes and -1 on any exception. Every method except getReports swallows exceptions and
' returns Nothing or -1, so callers must check the result; getReports lets errors propagate.
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Holds one report group's ID and name, and is the object produced by SelectReportGroup and
''' SelectAllAsListReportGroup.
''' </summary>
Public Class ReportGroup
    ''' <summary>
    ''' A new object starts with 0 and String.Empty. These defaults remain after the parameterless
    ''' constructor, and the name default also remains when ReportGroupName is DBNull in the source
    ''' row.
    ''' </summary>
    Private m_ReportGroupID As Integer = 0
    Private m_ReportGroupName As String = String.Empty

#Region " Class Constructor"

    Public Sub New()
    End Sub

    Public Sub New(ByVal ReportGroupID As Integer, ByVal ReportGroupName As String)
        m_ReportGroupID = ReportGroupID
        m_ReportGroupName = ReportGroupName
    End Sub

    ''' <summary>
    ''' Maps a row returned by the ReportGroup procedures. ReportGroupID is cast directly, so the
    ''' row must contain that column and it must not be DBNull, or the cast throws. A DBNull name
    ''' keeps String.Empty; for example, a row holding 5 and DBNull gives ID 5 and an empty name.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_ReportGroupID = CType(Data("ReportGroupID"), Integer)
        If Not TypeOf (Data("ReportGroupName")) Is System.DBNull Then m_ReportGroupName = CType(Data("ReportGroupName"), String)
    End Sub
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Returns the raw result of ReportGroup_SelectAll. Any exception is swallowed and Nothing is
    ''' returned, so a failed call and a missing DataSet look the same to the caller.
    ''' </summary>
    Public Shared Function SelectAllReportGroup() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ReportGroup_SelectAll", Nothing)
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one ReportGroup per row of the first table. An empty table gives an empty list. A
    ''' failure anywhere, including a DataSet without tables or a row the constructor cannot cast,
    ''' is caught and yields Nothing instead of a partly filled list.
    ''' </summary>
    Public Shared Function SelectAllAsListReportGroup() As List(Of ReportGroup)
        Dim lst As New List(Of ReportGroup)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ReportGroup_SelectAll", Nothing)
            For Each row As DataRow In ds.Tables(0).Rows
                lst.Add(New ReportGroup(row))
            Next
            Return lst
        Catch
        End Try
        Return Nothing
    End Function
    Public Shared Function getReports() As DataTable

        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "reportlist"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spReport2020", params).Tables(0)
    End Function
    ''' <summary>
    ''' Returns only the first row, as a ReportGroup. Nothing means no DataSet, no table, no row or
    ''' a caught exception, so "not found" and "failed" cannot be told apart.
    ''' </summary>
    Public Shared Function SelectReportGroup(ByVal ReportGroupID As Integer) As ReportGroup
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ReportGroup_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New ReportGroup(ds.Tables(0).Rows(0))
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes a new name to the group with the given ID through ReportGroup_Update. The scalar
    ''' result is discarded, so 0 means only that no exception occurred, not that a row changed. The
    ''' name parameter is declared NVarChar with size 100.
    ''' </summary>
    Public Shared Function UpdateReport(ByVal ReportGroupID As Integer, ByVal ReportGroupName As String) As Integer
        Dim params() As SqlParameter = New SqlParameter(1) {}
        params(0) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupID
        params(1) = New SqlParameter("@ReportGroupName", SqlDbType.NVarChar, 100)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ReportGroupName

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ReportGroup_Update", params)
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Deletes through ReportGroup_Delete. Returns 0 when the call completes and -1 on any
    ''' exception; the scalar result is discarded, so 0 is also returned when no row matched.
    ''' </summary>
    Public Shared Function DeleteReport(ByVal ReportGroupID As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ReportGroup_Delete", params)
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' ReportGroupID is sent as InputOutput so the procedure can write back the new key, and the
    ''' ByRef argument takes that value after a successful call. For example, if the procedure sets
    ''' it to 17, the caller's variable becomes 17 and the function returns 0. On an exception the
    ''' caller's variable keeps the value it was passed and -1 is returned.
    ''' </summary>
    Public Shared Function InsertReport(ByVal ReportGroupName As String, ByRef ReportGroupID As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(1) {}


        params(0) = New SqlParameter("@ReportGroupName", SqlDbType.NVarChar, 100)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupName


        params(1) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.InputOutput
        params(1).Value = ReportGroupID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ReportGroup_Insert", params)
            ' The output value is read only after the command has finished, since SqlClient fills
            ' output parameters once execution completes. A DBNull here makes the cast throw,
            ' which is caught and gives -1.
            ReportGroupID = CType(params(1).Value, Integer)
            Return 0
        Catch
        End Try
        Return -1
    End Function

#End Region


#Region "Public Properties"
    Public Property ReportGroupID() As Integer
        Get
            Return m_ReportGroupID
        End Get
        Set(ByVal value As Integer)
            m_ReportGroupID = value
        End Set
    End Property

    Public Property ReportGroupName() As String
        Get
            Return m_ReportGroupName
        End Get
        Set(ByVal value As String)
            m_ReportGroupName = value
        End Set
    End Property

#End Region

End Class
''' <summary>
''' Holds one report row: its ID, the ID of the group it belongs to, two name strings and a
''' description. Its shared methods follow the same pattern as ReportGroup's, against the Report_
''' procedures.
''' </summary>
Public Class Report
    Private m_ReportID As Integer = 0
    Private m_ReportGroupID As Integer = 0
    Private m_ReportName As String = String.Empty
    Private m_ReportVisualName As String = String.Empty
    Private m_Description As String = String.Empty

#Region " Class Constructor"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ReportID As Integer, ByVal ReportGroupID As Integer, ByVal ReportName As String, ByVal ReportVisualName As String, ByVal Description As String)
        m_ReportID = ReportID
        m_ReportGroupID = ReportGroupID
        m_ReportName = ReportName
        m_ReportVisualName = ReportVisualName
        m_Description = Description
    End Sub

    ''' <summary>
    ''' ReportID and ReportGroupID are cast directly and must be present and non-null. The three
    ''' text columns fall back to String.Empty when they are DBNull.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_ReportID = CType(Data("ReportID"), Integer)
        m_ReportGroupID = CType(Data("ReportGroupID"), Integer)
        If Not TypeOf (Data("ReportName")) Is System.DBNull Then m_ReportName = CType(Data("ReportName"), String)
        If Not TypeOf (Data("ReportVisualName")) Is System.DBNull Then m_ReportVisualName = CType(Data("ReportVisualName"), String)
        If Not TypeOf (Data("Description")) Is System.DBNull Then m_Description = CType(Data("Description"), String)
    End Sub
#End Region

#Region "Public Functions"

    Public Shared Function SelectAllReport() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Report_SelectAll", Nothing)
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty Report_SelectAll table gives an empty list. Any exception, including one from a row
    ''' the constructor cannot cast, gives Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListReport() As List(Of Report)
        Dim lst As New List(Of Report)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Report_SelectAll", Nothing)
            For Each row As DataRow In ds.Tables(0).Rows
                lst.Add(New Report(row))
            Next
            Return lst
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns only the first row of Report_Select. Nothing covers both "not found" and "failed".
    ''' </summary>
    Public Shared Function SelectReport(ByVal ReportID As Integer) As Report
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@ReportID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Report_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New Report(ds.Tables(0).Rows(0))
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Each parameter is bound by name for the stored procedure call. Both name parameters have
    ''' size 100 and Description has size 1000. Returns 0 when Report_Update completes and -1 on any
    ''' exception, whatever the number of rows affected.
    ''' </summary>
    Public Shared Function UpdateReport(ByVal ReportID As Integer, ByVal ReportGroupID As Integer, ByVal ReportName As String, ByVal ReportVisualName As String, ByVal Description As String) As Integer
        Dim params() As SqlParameter = New SqlParameter(4) {}
        params(0) = New SqlParameter("@ReportID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportID
        params(1) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ReportGroupID
        params(2) = New SqlParameter("@ReportName", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ReportName
        params(3) = New SqlParameter("@ReportVisualName", SqlDbType.NVarChar, 100)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = ReportVisualName
        params(4) = New SqlParameter("@Description", SqlDbType.NVarChar, 1000)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Description

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Report_Update", params)
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Deletes through Report_Delete. Returns 0 on completion and -1 on any exception, with the
    ''' scalar result discarded.
    ''' </summary>
    Public Shared Function DeleteReport(ByVal ReportID As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@ReportID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Report_Delete", params)
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The last parameter is InputOutput, and its value after execution is copied into the ByRef
    ''' ReportID only on success. For example, a new key of 42 from Report_Insert leaves ReportID at
    ''' 42 with a return of 0. On failure the caller's value is unchanged and -1 is returned.
    ''' </summary>
    Public Shared Function InsertReport(ByVal ReportGroupID As Integer, ByVal ReportName As String, ByVal ReportVisualName As String, ByVal Description As String, ByRef ReportID As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(4) {}


        params(0) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupID


        params(1) = New SqlParameter("@ReportName", SqlDbType.NVarChar, 100)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ReportName


        params(2) = New SqlParameter("@ReportVisualName", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ReportVisualName


        params(3) = New SqlParameter("@Description", SqlDbType.NVarChar, 1000)


        params(3).Direction = ParameterDirection.Input
        params(3).Value = Description

        params(4) = New SqlParameter("@ReportID", SqlDbType.Int, 4)
        params(4).Direction = ParameterDirection.InputOutput
        params(4).Value = ReportID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Report_Insert", params)
            ReportID = CType(params(4).Value, Integer)
            Return 0
        Catch
        End Try
        Return -1
    End Function

#End Region


#Region "Public Properties"
    Public Property ReportID() As Integer
        Get
            Return m_ReportID
        End Get
        Set(ByVal value As Integer)
            m_ReportID = value
        End Set
    End Property

    Public Property ReportGroupID() As Integer
        Get
            Return m_ReportGroupID
        End Get
        Set(ByVal value As Integer)
            m_ReportGroupID = value
        End Set
    End Property

    Public Property ReportName() As String
        Get
            Return m_ReportName
        End Get
        Set(ByVal value As String)
            m_ReportName = value
        End Set
    End Property


    Public Property ReportVisualName() As String
        Get
            Return m_ReportVisualName
        End Get
        Set(ByVal value As String)
            m_ReportVisualName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property

#End Region
End Class
End Namespace
