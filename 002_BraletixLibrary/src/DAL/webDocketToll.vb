' Maps rows of a docket toll table (toll, unit amount, docket) to objects and wraps stored
' procedures to list, fetch, insert, update and delete them. Every method catches its own
' exceptions, logs the message and stack trace with LogError.Write, and reports failure through
' its return value: Nothing for reads, -1 for writes, and 0 for successful writes. The DataRow
' constructor converts four columns with CType, so a DBNull in any of them throws; inside the list
' and fetch methods that exception is logged and Nothing is returned. Insert also sends a toll
' time and returns the new ID through a ByRef argument.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class webDocketToll

    Private m_DocketTollID As Int32 = 0
    Private m_TollID As Int32 = 0
    Private m_Unit As Decimal = 0.00
    Private m_DocketID As Int32 = 0
    Private m_TollTime As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only the four mapped fields; the toll time field keeps its default "".
    ''' </summary>
    Public Sub New(ByVal DocketTollID As Int32, ByVal TollID As Int32, ByVal Unit As Decimal, ByVal DocketID As Int32)
        m_DocketTollID = DocketTollID
        m_TollID = TollID
        m_Unit = Unit
        m_DocketID = DocketID
    End Sub

    ''' <summary>
    ''' Reads exactly four columns. A missing column or a DBNull value throws, and the fetch methods
    ''' catch and log that.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_DocketTollID = CType(Data("DocketTollID"), Int32)
        m_TollID = CType(Data("TollID"), Int32)
        m_Unit = CType(Data("Unit"), Decimal)
        m_DocketID = CType(Data("DocketID"), Int32)
    End Sub

    ' Function for getting all records
    Public Shared Function SelectAllwebDocketToll() As DataSet
        ' The dataset is returned whole, so the caller must pick the table. Nothing means the call
        ' failed and was logged.
        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_SelectAll")
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    'Function for getting all records to list
    Public Shared Function SelectAllAsListwebDocketToll() As List(Of webDocketToll)
        ' If any row fails to convert, the partly filled list is dropped and Nothing is returned
        ' instead of a partial result.
        Dim res As New List(Of webDocketToll)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_SelectAll")
            Dim dr As DataRow
            For Each dr In ds.Tables(0).Rows
                res.Add(New webDocketToll(dr))
            Next
            Return res
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    'Function for getting a single record from the webDocketToll table by its Primary Keys
    Public Shared Function SelectwebDocketToll(ByVal DocketTollID As Int32) As webDocketToll
        ' Returns Nothing both when no row matches and when the call fails. Only the log tells the
        ' two apart.
        Dim ParamsDB(0) As SqlParameter

        ' A size of 0 has no effect, because Int is a fixed-size type.
        ParamsDB(0) = New SqlParameter("@DocketTollID", SqlDbType.Int, 0)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = DocketTollID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_Select", ParamsDB)
            If ds Is Nothing Then Return Nothing
            ' Checking the table count first keeps Tables(0) from throwing when the procedure
            ' returns no result set.
            If ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New webDocketToll(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    Public Shared Function UpdateWebDocketToll(ByVal DocketTollID As Int32, ByVal TollID As Int32, ByVal Unit As Decimal, ByVal DocketID As Int32) As Int32
        ' Returns 0 when the procedure runs and -1 after logging an error. It does not report
        ' whether any row was changed.
        Dim ParamsDB(3) As SqlParameter

        ParamsDB(0) = New SqlParameter("@DocketTollID", SqlDbType.Int, 0)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = DocketTollID

        ParamsDB(1) = New SqlParameter("@TollID", SqlDbType.Int, 0)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = TollID

        ParamsDB(2) = New SqlParameter("@Unit", SqlDbType.Decimal)
        ParamsDB(2).Direction = ParameterDirection.Input
        ParamsDB(2).Value = Unit

        ParamsDB(3) = New SqlParameter("@DocketID", SqlDbType.Int)
        ParamsDB(3).Direction = ParameterDirection.Input
        ParamsDB(3).Value = DocketID

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_Update", ParamsDB)
            Return 0
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function
    'Function for deleting a record from the webDocketToll table
    Public Shared Function DeletewebDocketToll(ByVal DocketTollID As Int32) As Int32
        ' Uses the same 0 and -1 convention as the update method. A DocketTollID that matches
        ' nothing still returns 0.
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@DocketTollID", SqlDbType.Int, 0)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = DocketTollID

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_Delete", ParamsDB)
            Return 0
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function
    'Function for inserting a records into the webDocketToll table
    Public Shared Function InsertWebDocketToll(ByVal TollID As Int32, ByVal Unit As Decimal, ByVal DocketID As Int32, ByVal TollTime As String, ByRef DocketTollID As Int32) As Int32
        ' On success, returns 0 and puts the new ID in the caller's DocketTollID. On failure,
        ' returns -1 and leaves the caller's variable as it was.
        Dim ParamsDB(4) As SqlParameter

        ParamsDB(0) = New SqlParameter("@TollID", SqlDbType.Int, 0)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = TollID

        ParamsDB(1) = New SqlParameter("@Unit", SqlDbType.Decimal)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = Unit

        ParamsDB(2) = New SqlParameter("@DocketID", SqlDbType.Int)
        ParamsDB(2).Direction = ParameterDirection.Input
        ParamsDB(2).Value = DocketID

        ParamsDB(3) = New SqlParameter("@TollTime", SqlDbType.NVarChar, 200)
        ParamsDB(3).Direction = ParameterDirection.Input
        ParamsDB(3).Value = TollTime

        ParamsDB(4) = New SqlParameter("@DocketTollID", SqlDbType.Int)
        ' InputOutput lets the procedure return the new ID, and the caller's starting value is
        ' sent in as input.
        ParamsDB(4).Direction = ParameterDirection.InputOutput
        ParamsDB(4).Value = DocketTollID

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "webDocketToll_Insert", ParamsDB)
            ' If the procedure leaves the output as DBNull, CInt throws. The catch then logs the
            ' error and the method returns -1 without assigning DocketTollID.
            DocketTollID = CInt(ParamsDB(4).Value)
            Return 0
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function

#Region "Properties"

    ''' <summary>
    ''' Plain accessors with no validation; changing a value does not update the database.
    ''' </summary>
    Public Property DocketTollID() As Int32
        Get
            Return m_DocketTollID
        End Get
        Set(ByVal Value As Int32)
            m_DocketTollID = Value
        End Set
    End Property

    Public Property TollID() As Int32
        Get
            Return m_TollID
        End Get
        Set(ByVal Value As Int32)
            m_TollID = Value
        End Set
    End Property

    Public Property Unit() As Decimal
        Get
            Return m_Unit
        End Get
        Set(ByVal Value As Decimal)
            m_Unit = Value
        End Set
    End Property

    Public Property DocketID() As Int32
        Get
            Return m_DocketID
        End Get
        Set(ByVal Value As Int32)
            m_DocketID = Value
        End Set
    End Property

#End Region

End Class
End Namespace
