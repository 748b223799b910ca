' Reads and writes rows of the JSASteps table, where each row holds one step's name, hazard,
' control measures and three lookup IDs (consequence, probability, risk). An instance carries one
' step's values and is built either from explicit arguments or from a DataRow returned by the
' shared query methods. The shared methods run through SqlHelper against Utils.ConnectionString:
' raw selects by table text, a grid query and a save through stored procedures, and a delete by
' StepID. A lookup ID of 0 stands for "none": Save sends it as NULL, and the DataRow constructor
' turns NULL back into 0.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class JSASteps
    ''' <summary>
    ''' Defaults of 0 and "" stay in place whenever the DataRow constructor finds DBNull in the
    ''' matching column, so callers see 0 or "" rather than Nothing.
    ''' </summary>
    Private m_StepID As Integer = 0
    Private m_StepName As String = ""
    Private m_Hazard As String = ""
    Private m_ConsequenceID As Integer = 0
    Private m_ProbabilityID As Integer = 0
    Private m_RiskID As Integer = 0
    Private m_ControlMeasures As String = ""


    Public Sub New()

    End Sub

    Public Sub New(ByVal StepID As Integer,
        ByVal StepName As String,
        ByVal Hazard As String,
        ByVal ConsequenceID As Integer,
        ByVal ProbabilityID As Integer,
        ByVal RiskID As Integer,
        ByVal ControlMeasures As String)

        Me.m_StepID = StepID
        Me.m_StepName = StepName
        Me.m_Hazard = Hazard
        Me.m_ConsequenceID = ConsequenceID
        Me.m_ProbabilityID = ProbabilityID
        Me.m_RiskID = RiskID
        Me.m_ControlMeasures = ControlMeasures

    End Sub

    ''' <summary>
    ''' StepID and StepName are assigned with no DBNull check, so a NULL in either column raises a
    ''' cast exception. The other five columns keep their defaults when NULL; for example, a row
    ''' with RiskID NULL yields RiskID = 0.
    ''' </summary>
    Public Sub New(Data As DataRow)
        Me.m_StepID = Data("StepID")
        Me.m_StepName = Data("StepName")
        If Not TypeOf Data("Hazard") Is DBNull Then
            Me.m_Hazard = Data("Hazard")
        End If

        If Not TypeOf Data("ConsequenceID") Is DBNull Then
            Me.m_ConsequenceID = Data("ConsequenceID")
        End If

        If Not TypeOf Data("ProbabilityID") Is DBNull Then
            Me.m_ProbabilityID = Data("ProbabilityID")
        End If

        If Not TypeOf Data("RiskID") Is DBNull Then
            Me.m_RiskID = Data("RiskID")
        End If

        If Not TypeOf Data("ControlMeasures") Is DBNull Then
            Me.m_ControlMeasures = Data("ControlMeasures")
        End If

    End Sub

    ''' <summary>
    ''' Returns every column of every row exactly as stored, with NULLs intact; selectAllForGrid
    ''' returns whatever shape the JSASteps_SelectAll procedure produces instead.
    ''' </summary>
    Shared Function selectAll() As DataTable
        Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                       "select * from JSASteps").Tables(0)

        Return dt
    End Function

    Shared Function selectAllForGrid() As DataTable
        Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                                       "JSASteps_SelectAll").Tables(0)

        Return dt
    End Function

    ''' <summary>
    ''' The Long argument is bound to a 4-byte Int parameter. When no step matches, an empty table
    ''' is returned, not Nothing.
    ''' </summary>
    Shared Function selectByID(ByVal StepID As Long) As DataTable
        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@StepID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = StepID

        Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                       "select * from JSASteps where StepID=@StepID", Params).Tables(0)

        Return dt
    End Function

    ''' <summary>
    ''' StepID is ByRef: after the call it holds the "id" column from the first row of the
    ''' procedure's first result set, which lets a caller read back the key the procedure reports.
    ''' If the procedure returns no rows, Rows(0) throws.
    ''' </summary>
    Public Shared Sub Save(ByRef StepID As Integer, ByVal StepName As String, ByVal Hazard As String,
                              ByVal ConsequenceID As Integer, ByVal ProbabilityID As Integer,
                              ByVal RiskID As Integer, ByVal ControlMeasures As String, userID As Integer)

        Dim sqlParams(7) As SqlParameter

        sqlParams(0) = New SqlParameter("@StepID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = StepID

        sqlParams(1) = New SqlParameter("@StepName", SqlDbType.NVarChar, 1024)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = StepName

        sqlParams(2) = New SqlParameter("@Hazard", SqlDbType.NVarChar, 1024)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Hazard

        sqlParams(3) = New SqlParameter("@ConsequenceID", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        ' IDs of 0 or below are stored as NULL so the step links to no lookup row. For example,
        ' ConsequenceID = 0 is saved as NULL and comes back as 0 through the DataRow constructor.
        If ConsequenceID > 0 Then
            sqlParams(3).Value = ConsequenceID
        Else
            sqlParams(3).Value = DBNull.Value
        End If

        sqlParams(4) = New SqlParameter("@ProbabilityID", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        If ProbabilityID > 0 Then
            sqlParams(4).Value = ProbabilityID
        Else
            sqlParams(4).Value = DBNull.Value
        End If

        sqlParams(5) = New SqlParameter("@RiskID", SqlDbType.Int)
        sqlParams(5).Direction = ParameterDirection.Input
        If RiskID > 0 Then
            sqlParams(5).Value = RiskID
        Else
            sqlParams(5).Value = DBNull.Value
        End If

        sqlParams(6) = New SqlParameter("@ControlMeasures", SqlDbType.NVarChar, 1024)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = ControlMeasures


        sqlParams(7) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlParams(7).Direction = ParameterDirection.Input
        sqlParams(7).Value = userID

        Dim dt As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                                     "Save_JSASteps", sqlParams)

        StepID = CInt(dt.Tables(0).Rows(0).Item("id"))

    End Sub

    ''' <summary>
    ''' Returns 0 when the statement runs without error, even if no row matched, because the
    ''' ExecuteScalar result is ignored. Any exception is logged through Errors.LogError.Write and
    ''' turned into -1.
    ''' </summary>
    Public Shared Function Delete(ByVal StepID As Integer) As Integer
        Dim Params() As SqlParameter = New SqlParameter(0) {}

        Params(0) = New SqlParameter("@StepID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = StepID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "delete from JSASteps where StepID=@StepID", Params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return -1
    End Function

    Public Property StepID() As Integer
        Get
            Return m_StepID
        End Get

        Set(ByVal Value As Integer)
            m_StepID = Value
        End Set
    End Property

    Public Property StepName() As String
        Get
            Return m_StepName
        End Get

        Set(ByVal Value As String)
            m_StepName = Value
        End Set
    End Property

    Public Property Hazard() As String
        Get
            Return m_Hazard
        End Get

        Set(ByVal Value As String)
            m_Hazard = Value
        End Set
    End Property

    Public Property ConsequenceID() As Integer
        Get
            Return m_ConsequenceID
        End Get

        Set(ByVal Value As Integer)
            m_ConsequenceID = Value
        End Set
    End Property

    Public Property ProbabilityID() As Integer
        Get
            Return m_ProbabilityID
        End Get

        Set(ByVal Value As Integer)
            m_ProbabilityID = Value
        End Set
    End Property

    Public Property RiskID() As Integer
        Get
            Return m_RiskID
        End Get

        Set(ByVal Value As Integer)
            m_RiskID = Value
        End Set
    End Property

    Public Property ControlMeasures() As String
        Get
            Return m_ControlMeasures
        End Get

        Set(ByVal Value As String)
            m_ControlMeasures = Value
        End Set
    End Property

End Class
End Namespace
