' Maps stand-down records between the database and objects, and wraps the stored procedures that
' read, insert, update and delete them. Each instance holds one row's values. The DataRow
' constructor fills those values and is shared by the list select and the single select.
' SelectAll, Select, Update, Delete and Insert catch exceptions, log them through LogError.Write,
' and return Nothing or -1. BulkSaveStandDown and BulkCheckStandDown have no handler, so their
' exceptions reach the caller. Those two share the StandDown_Save procedure and differ by the
' @Mode value they send, "save" or "check".
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class StandDown

#Region "StandDown - Properties"
    ''' <summary>
    ''' Backing fields for the public properties. The parameterless constructor leaves them at 0 or
    ''' Date.MinValue until they are set.
    ''' </summary>
    Private m_StandDownID As Integer = 0
    Private m_BookingID As Integer = 0
    Private m_StandDownDate As Date = Date.MinValue
    Private m_ChargeRatePercentage As Double = 0
    Private m_StandDownReasonID As Integer = 0
    Private m_StoodDownBy As Integer = 0
    Private m_DateStamp As Date = Date.MinValue
#End Region

#Region "StandDown - Constructor"
    Public Sub New()

    End Sub
    Public Sub New(ByVal StandDownID As Integer, ByVal BookingID As Integer, ByVal StandDownDate As Date, ByVal ChargeRatePercentage As Double, ByVal StandDownReasonID As Integer, ByVal StoodDownBy As Integer, ByVal DateStamp As Date)
        m_StandDownID = StandDownID
        m_BookingID = BookingID
        m_StandDownDate = StandDownDate
        m_ChargeRatePercentage = ChargeRatePercentage
        m_StandDownReasonID = StandDownReasonID
        m_StoodDownBy = StoodDownBy
        m_DateStamp = DateStamp
    End Sub
    ''' <summary>
    ''' Reads each column by name and relies on implicit conversion from Object. No column is tested
    ''' for DBNull, so a null in any of the seven columns throws InvalidCastException here.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_StandDownID = Data("StandDownID")
        m_BookingID = Data("BookingID")
        m_StandDownDate = Data("StandDownDate")
        m_ChargeRatePercentage = Data("ChargeRatePercentage")
        m_StandDownReasonID = Data("StandDownReasonID")
        m_StoodDownBy = Data("StoodDownBy")
        m_DateStamp = Data("DateStamp")
    End Sub
#End Region

#Region "StandDown - Shared Methods"
    ''' <summary>
    ''' Returns the raw DataSet. On any exception it logs and returns Nothing, so callers must test
    ''' for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllStandDown() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty result gives an empty list. If a row fails conversion, the exception leaves the
    ''' loop and the method returns Nothing, not the partly filled list.
    ''' </summary>
    Public Shared Function SelectAllAsListStandDown() As List(Of StandDown)
        Dim List As New List(Of StandDown)
        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_SelectAll", Nothing)
            For Each Row As DataRow In Data.Tables(0).Rows
                List.Add(New StandDown(Row))
            Next
            Return List
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing in three cases: when no DataSet or table comes back, when the table has no
    ''' rows, and when an error is logged. Callers cannot tell "not found" from "failed".
    ''' </summary>
    Public Shared Function SelectStandDown(ByVal StandDownID As Integer) As StandDown
        Dim pa As SqlParameter() = New SqlParameter(0) {}
        pa(0) = New SqlParameter("@StandDownID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownID
        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Select", pa)
            If Data Is Nothing Then Return Nothing
            If Data.Tables.Count < 1 Then Return Nothing
            If Data.Tables(0).Rows.Count < 1 Then Return Nothing
            ' Only the first row is used; any further rows are ignored.
            Return New StandDown(Data.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the value of column standownCount from the first result row, or 0 when that table is
    ''' empty. A BookingIDs of Nothing throws NullReferenceException at .Length before anything is
    ''' sent.
    ''' </summary>
    Public Shared Function BulkSaveStandDown(ByVal BookingIDs As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal ChargeRatePercentage As Double, ByVal StandDownReasonID As Integer, ByVal StoodDownBy As Integer, ByVal CivilProjectsID As Long) As Integer
        ' Parameter order in the array does not have to match the procedure. SqlClient binds
        ' stored-procedure parameters by name, which is why @ToDate can sit at index 5.
        Dim pa As SqlParameter() = New SqlParameter(7) {}
        pa(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        pa(0).Direction = ParameterDirection.Input
        ' An empty string is sent as SQL NULL, not as ''.
        If BookingIDs.Length > 0 Then
            pa(0).Value = BookingIDs
        Else
            pa(0).Value = DBNull.Value
        End If
        pa(1) = New SqlParameter("@FromDate", SqlDbType.DateTime, 8)
        pa(1).Direction = ParameterDirection.Input
        ' .Date drops the time part. For example, 14:30 on a given day is sent as 00:00 of that
        ' same day, and toDate below is cut the same way.
        pa(1).Value = fromDate.Date
        pa(2) = New SqlParameter("@ChargeRatePercentage", SqlDbType.Float, 8)
        pa(2).Direction = ParameterDirection.Input
        pa(2).Value = ChargeRatePercentage

        pa(3) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        pa(3).Direction = ParameterDirection.Input
        pa(3).Value = StandDownReasonID

        pa(4) = New SqlParameter("@StoodDownBy", SqlDbType.Int, 4)
        pa(4).Direction = ParameterDirection.Input
        pa(4).Value = StoodDownBy

        pa(5) = New SqlParameter("@ToDate", SqlDbType.DateTime, 8)
        pa(5).Direction = ParameterDirection.Input
        pa(5).Value = toDate.Date

        ' Selects the save branch of StandDown_Save. BulkCheckStandDown sends "check" to the same
        ' procedure.
        pa(6) = New SqlParameter("@Mode", SqlDbType.VarChar)
        pa(6).Direction = ParameterDirection.Input
        pa(6).Value = "save"

        pa(7) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
        pa(7).Direction = ParameterDirection.Input
        pa(7).Value = CivilProjectsID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Save", pa)
        ' Assumes the procedure returns at least one result set. With none, Tables(0) throws.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0).Item("standownCount")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Sends only the booking IDs and the mode. Unlike the save path, an empty string is passed
    ''' through as '' and not turned into NULL. Returns the first result table unchanged.
    ''' </summary>
    Public Shared Function BulkCheckStandDown(ByVal BookingIDs As String) As DataTable
        Dim pa As SqlParameter() = New SqlParameter(1) {}
        pa(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = BookingIDs


        pa(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        pa(1).Direction = ParameterDirection.Input
        pa(1).Value = "check"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Save", pa)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns 0 when the procedure runs without error and -1 after logging a failure. The scalar
    ''' result is discarded, so a call that matches no row still returns 0.
    ''' </summary>
    Public Shared Function UpdateStandDown(ByVal StandDownID As Integer, ByVal BookingID As Integer, ByVal StandDownDate As Date, ByVal ChargeRatePercentage As Double, ByVal StandDownReasonID As Integer, ByVal StoodDownBy As Integer, ByVal DateStamp As Date) As Integer
        Dim pa As SqlParameter() = New SqlParameter(6) {}
        pa(0) = New SqlParameter("@StandDownID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownID
        pa(1) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        pa(1).Direction = ParameterDirection.Input
        pa(1).Value = BookingID
        pa(2) = New SqlParameter("@StandDownDate", SqlDbType.DateTime, 8)
        pa(2).Direction = ParameterDirection.Input
        pa(2).Value = StandDownDate
        pa(3) = New SqlParameter("@ChargeRatePercentage", SqlDbType.Float, 8)
        pa(3).Direction = ParameterDirection.Input
        pa(3).Value = ChargeRatePercentage
        pa(4) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        pa(4).Direction = ParameterDirection.Input
        pa(4).Value = StandDownReasonID
        pa(5) = New SqlParameter("@StoodDownBy", SqlDbType.Int, 4)
        pa(5).Direction = ParameterDirection.Input
        pa(5).Value = StoodDownBy
        pa(6) = New SqlParameter("@DateStamp", SqlDbType.DateTime, 8)
        pa(6).Direction = ParameterDirection.Input
        pa(6).Value = DateStamp
        Try
            ' ExecuteScalar is used only to run the procedure; its return value is not read.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Update", pa)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns 0 when the call completes and -1 after a logged exception. It gives no count of
    ''' deleted rows.
    ''' </summary>
    Public Shared Function DeleteStandDown(ByVal StandDownID As Integer) As Integer
        Dim pa As SqlParameter() = New SqlParameter(0) {}
        pa(0) = New SqlParameter("@StandDownID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownID
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Delete", pa)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' StandDownID is both sent and returned. For example, a caller passing 0 that gets 57 from the
    ''' procedure ends with StandDownID = 57 and a return of 0. On failure it returns -1, and the
    ''' caller's variable keeps the value it had before the call.
    ''' </summary>
    Public Shared Function InsertStandDown(ByVal BookingID As Integer, ByVal StandDownDate As Date, ByVal ChargeRatePercentage As Double, ByVal StandDownReasonID As Integer, ByVal StoodDownBy As Integer, ByVal DateStamp As Date, ByRef StandDownID As Integer) As Integer
        Dim pa As SqlParameter() = New SqlParameter(6) {}
        pa(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = BookingID
        pa(1) = New SqlParameter("@StandDownDate", SqlDbType.DateTime, 8)
        pa(1).Direction = ParameterDirection.Input
        pa(1).Value = StandDownDate
        pa(2) = New SqlParameter("@ChargeRatePercentage", SqlDbType.Float, 8)
        pa(2).Direction = ParameterDirection.Input
        pa(2).Value = ChargeRatePercentage
        pa(3) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        pa(3).Direction = ParameterDirection.Input
        pa(3).Value = StandDownReasonID
        pa(4) = New SqlParameter("@StoodDownBy", SqlDbType.Int, 4)
        pa(4).Direction = ParameterDirection.Input
        pa(4).Value = StoodDownBy
        pa(5) = New SqlParameter("@DateStamp", SqlDbType.DateTime, 8)
        pa(5).Direction = ParameterDirection.Input
        pa(5).Value = DateStamp
        pa(6) = New SqlParameter("@StandDownID", SqlDbType.Int, 4)
        ' InputOutput lets the procedure write the new ID back into this parameter. The value is
        ' read back after the call completes.
        pa(6).Direction = ParameterDirection.InputOutput
        pa(6).Value = StandDownID
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "StandDown_Insert", pa)
            ' Implicit conversion from the parameter's Object value. A DBNull here throws before
            ' the assignment, so the Catch runs and StandDownID stays unchanged.
            StandDownID = pa(6).Value
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function
#End Region

#Region "StandDown - Public Properties"
    ''' <summary>
    ''' The properties only read and write the backing fields. Nothing is saved until Insert or
    ''' Update is called with these values.
    ''' </summary>
    Public Property StandDownID() As Integer
        Get
            Return m_StandDownID
        End Get
        Set(ByVal Value As Integer)
            m_StandDownID = Value
        End Set
    End Property

    Public Property BookingID() As Integer
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Integer)
            m_BookingID = Value
        End Set
    End Property

    Public Property StandDownDate() As Date
        Get
            Return m_StandDownDate
        End Get
        Set(ByVal Value As Date)
            m_StandDownDate = Value
        End Set
    End Property

    Public Property ChargeRatePercentage() As Double
        Get
            Return m_ChargeRatePercentage
        End Get
        Set(ByVal Value As Double)
            m_ChargeRatePercentage = Value
        End Set
    End Property

    Public Property StandDownReasonID() As Integer
        Get
            Return m_StandDownReasonID
        End Get
        Set(ByVal Value As Integer)
            m_StandDownReasonID = Value
        End Set
    End Property

    Public Property StoodDownBy() As Integer
        Get
            Return m_StoodDownBy
        End Get
        Set(ByVal Value As Integer)
            m_StoodDownBy = Value
        End Set
    End Property

    Public Property DateStamp() As Date
        Get
            Return m_DateStamp
        End Get
        Set(ByVal Value As Date)
            m_DateStamp = Value
        End Set
    End Property
#End Region

End Class
End Namespace
