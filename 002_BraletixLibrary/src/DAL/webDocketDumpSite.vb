' Moves docket dump-site rows, each pairing a docket with a dump site, a material, a unit quantity
' and a core flag, between SQL Server stored procedures and an in-memory object through SqlHelper
' and Utils.ConnectionString. Query methods turn result rows into objects via the DataRow
' constructor. Write methods return 0 when the procedure ran without an exception and -1
' otherwise, while insert also hands back the generated key through a ByRef argument. All
' exceptions are caught and discarded inside each method, so the only failure signals are Nothing
' and -1.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class webDocketDumpSite
    '
    ' Primary SQL Select Procedure: webDocketDumpSite_Select
    ' Insert SQL Procedure: webDocketDumpSite_Insert
    ' Delete SQL Procedure: webDocketDumpSite_Delete
    ' Update SQL Procedure: webDocketDumpSite_Update
    '
    Private m_DocketDumpSiteID As Integer = 0
    ''' <summary>
    ''' Fields start at zero, False or empty string, which is what the parameterless constructor
    ''' leaves in place.
    ''' </summary>
    Private m_DocketID As Integer = 0
    Private m_DumpSiteID As Integer = 0
    Private m_MaterialID As Integer = 0
    Private m_Units As Double = 0
    Private m_IsCore As Boolean = False
    Private m_DumpSiteName As String = ""
    Private m_Material As String = ""
    Private m_TipImage As String = ""

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Takes eight values matching the eight columns the DataRow constructor reads, so an object
    ''' built either way has the same shape.
    ''' </summary>
    Public Sub New(DocketDumpSiteID As Integer, DocketID As Integer, DumpSiteID As Integer, MaterialID As Integer, Units As Double, IsCore As Boolean, DumpSiteName As String, Material As String)
        m_DocketDumpSiteID = DocketDumpSiteID
        m_DocketID = DocketID
        m_DumpSiteID = DumpSiteID
        m_MaterialID = MaterialID
        m_Units = Units
        m_IsCore = IsCore
        m_DumpSiteName = DumpSiteName
        m_Material = Material
    End Sub
    ''' <summary>
    ''' Each column is looked up by name and converted to the field type; a result set lacking one
    ''' of these eight columns throws ArgumentException, turned into Nothing by the calling select
    ''' method.
    ''' </summary>
    Public Sub New(Data As DataRow)
        m_DocketDumpSiteID = Data("DocketDumpSiteID")
        m_DocketID = Data("DocketID")
        m_DumpSiteID = Data("DumpSiteID")
        m_MaterialID = Data("MaterialID")
        m_Units = Data("Units")
        m_IsCore = Data("IsCore")
        m_DumpSiteName = Data("DumpSiteName")
        m_Material = Data("Material")
    End Sub
    Public Shared Function SelectAllwebDocketDumpSite() As DataSet
        Try
            ' Passes Nothing as the parameter set because the procedure takes no arguments; a
            ' failure returns Nothing, not an empty DataSet.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_SelectAll", Nothing)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The list starts empty, so a successful query with no rows returns an empty list, while any
    ''' exception, including a Nothing dataset, returns Nothing instead.
    ''' </summary>
    Public Shared Function SelectAllAsListwebDocketDumpSite() As List(Of webDocketDumpSite)
        Dim lst As New List(Of webDocketDumpSite)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_SelectAll", Nothing)
            ' Only Tables(0) is read; extra tables from the procedure are skipped.
            For Each dr As DataRow In ds.Tables(0).Rows
                lst.Add(New webDocketDumpSite(dr))
            Next
            Return lst
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Shared Function SelectwebDocketDumpSite(DocketDumpSiteID As Integer) As webDocketDumpSite
        ' Upper bound 0 gives a single parameter, the Int key, sized 4 bytes.
        Dim [paramArray] As SqlParameter() = New SqlParameter(0) _
        {
                New SqlParameter("@DocketDumpSiteID", SqlDbType.Int, 4)
        }
        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketDumpSiteID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_Select", [paramArray])
            ' The three checks return Nothing for no dataset, no table or an empty table, so a
            ' missing key is not reported as an exception.
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            ' When several rows share the key, only the first becomes the result.
            Return New webDocketDumpSite(ds.Tables(0).Rows(0))
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Shared Function UpdatewebDocketDumpSite(DocketDumpSiteID As Integer, DocketID As Integer, DumpSiteID As Integer, MaterialID As Integer, Units As Double, IsCore As Boolean, DumpSiteName As String, Material As String) As Integer
        ' Eight parameters (upper bound 7) mirror the eight properties in the same order as the
        ' assignments below; the NVarChar sizes of 100 and 50 cap how much of DumpSiteName and
        ' Material is sent.
        Dim [ParamArray]() As SqlParameter = New SqlParameter(7) _
        {
            New SqlParameter("@DocketDumpSiteID", SqlDbType.Int, 4),
            New SqlParameter("@DocketID", SqlDbType.Int, 4),
            New SqlParameter("@DumpSiteID", SqlDbType.Int, 4),
            New SqlParameter("@MaterialID", SqlDbType.Int, 4),
            New SqlParameter("@Units", SqlDbType.Float, 8),
            New SqlParameter("@IsCore", SqlDbType.Bit, 1),
            New SqlParameter("@DumpSiteName", SqlDbType.NVarChar, 100),
            New SqlParameter("@Material", SqlDbType.NVarChar, 50)
        }

        [ParamArray](0).Direction = ParameterDirection.Input
        [ParamArray](0).Value = DocketDumpSiteID
        [ParamArray](1).Direction = ParameterDirection.Input
        [ParamArray](1).Value = DocketID
        [ParamArray](2).Direction = ParameterDirection.Input
        [ParamArray](2).Value = DumpSiteID
        [ParamArray](3).Direction = ParameterDirection.Input
        [ParamArray](3).Value = MaterialID
        [ParamArray](4).Direction = ParameterDirection.Input
        [ParamArray](4).Value = Units
        [ParamArray](5).Direction = ParameterDirection.Input
        [ParamArray](5).Value = IsCore
        [ParamArray](6).Direction = ParameterDirection.Input
        [ParamArray](6).Value = DumpSiteName
        [ParamArray](7).Direction = ParameterDirection.Input
        [ParamArray](7).Value = Material

        Try
            ' The scalar result is discarded, so success means only that no exception occurred; an
            ' update matching no row still returns 0.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_Update", [ParamArray])
            ' primary key is an identity and therefore cannot be updated
            Return 0
        Catch ex As Exception
        End Try
        ' Reached only after an exception; the caller gets -1 with no detail of the cause.
        Return -1
    End Function
    Public Shared Function DeletewebDocketDumpSite(DocketDumpSiteID As Integer) As Integer
        Dim [paramArray] As SqlParameter() = New SqlParameter(0) _
        {
                New SqlParameter("@DocketDumpSiteID", SqlDbType.Int, 4)
        }
        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketDumpSiteID

        Try
            ' A key that matches no row still yields 0 here, since failure is detected only by
            ' exception.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_Delete", [paramArray])
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Beyond the update fields, this method also takes TipImage, and it reports the new key
    ''' through ByRef DocketDumpSiteID while returning 0 or -1 as its status.
    ''' </summary>
    Public Shared Function InsertwebDocketDumpSite(DocketID As Integer, DumpSiteID As Integer, MaterialID As Integer, Units As Double, IsCore As Boolean, DumpSiteName As String, Material As String, TipImage As String, ByRef DocketDumpSiteID As Integer) As Integer
        ' Nine parameters (upper bound 8); the procedure binds them by name, but the read-back
        ' below depends on the key staying at index 7 and TipImage at index 8.
        Dim [paramArray] As SqlParameter() = New SqlParameter(8) _
        {
            New SqlParameter("@DocketID", SqlDbType.Int, 4),
            New SqlParameter("@DumpSiteID", SqlDbType.Int, 4),
            New SqlParameter("@MaterialID", SqlDbType.Int, 4),
            New SqlParameter("@Units", SqlDbType.Float, 8),
            New SqlParameter("@IsCore", SqlDbType.Bit, 1),
            New SqlParameter("@DumpSiteName", SqlDbType.NVarChar, 100),
            New SqlParameter("@Material", SqlDbType.NVarChar, 50),
            New SqlParameter("@DocketDumpSiteID", SqlDbType.Int, 4),
            New SqlParameter("@TipImage", SqlDbType.NVarChar)
        }

        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketID
        [paramArray](1).Direction = ParameterDirection.Input
        [paramArray](1).Value = DumpSiteID
        [paramArray](2).Direction = ParameterDirection.Input
        [paramArray](2).Value = MaterialID
        [paramArray](3).Direction = ParameterDirection.Input
        [paramArray](3).Value = Units
        [paramArray](4).Direction = ParameterDirection.Input
        [paramArray](4).Value = IsCore
        [paramArray](5).Direction = ParameterDirection.Input
        [paramArray](5).Value = DumpSiteName
        [paramArray](6).Direction = ParameterDirection.Input
        [paramArray](6).Value = Material
        ' InputOutput sends the caller's starting value and lets the procedure write a value back
        ' into this parameter after execution.
        [paramArray](7).Direction = ParameterDirection.InputOutput
        [paramArray](7).Value = DocketDumpSiteID
        ' @TipImage has no declared size, so its length is taken from the string passed in.
        [paramArray](8).Direction = ParameterDirection.Input
        [paramArray](8).Value = TipImage

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketDumpSite_Insert", [paramArray])
            ' Reads the value the procedure wrote into index 7. For example, if it sets 112, the
            ' caller's variable becomes 112 and the method returns 0; if the call throws, this
            ' line is skipped and the variable keeps its incoming value.
            DocketDumpSiteID = [paramArray](7).Value
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function

    Public Property DocketDumpSiteID() As Integer
        Get
            Return m_DocketDumpSiteID
        End Get
        Set(value As Integer)
            m_DocketDumpSiteID = value
        End Set
    End Property

    Public Property DocketID() As Integer
        Get
            Return m_DocketID
        End Get
        Set(value As Integer)
            m_DocketID = value
        End Set
    End Property

    Public Property DumpSiteID() As Integer
        Get
            Return m_DumpSiteID
        End Get
        Set(value As Integer)
            m_DumpSiteID = value
        End Set
    End Property

    Public Property MaterialID() As Integer
        Get
            Return m_MaterialID
        End Get
        Set(value As Integer)
            m_MaterialID = value
        End Set
    End Property

    Public Property Units() As Double
        Get
            Return m_Units
        End Get
        Set(value As Double)
            m_Units = value
        End Set
    End Property

    Public Property IsCore() As Boolean
        Get
            Return m_IsCore
        End Get
        Set(value As Boolean)
            m_IsCore = value
        End Set
    End Property

    Public Property DumpSiteName() As String
        Get
            Return m_DumpSiteName
        End Get
        Set(value As String)
            m_DumpSiteName = value
        End Set
    End Property

    Public Property Material() As String
        Get
            Return m_Material
        End Get
        Set(value As String)
            m_Material = value
        End Set
    End Property
End Class
End Namespace
