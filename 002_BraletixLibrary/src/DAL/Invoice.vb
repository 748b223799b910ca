' Represents one invoice record and reads and writes it through stored procedures run by SqlHelper
' against Utils.ConnectionString. An instance is filled either from explicit values or from a
' DataRow, and SelectInvoice returns the latter form built from the first row it gets back. The
' shared methods are independent of each other: isLocked, SelectInvoice, DeleteInvoice and
' save_Invoice each build their own SqlParameter array and make a single call. The properties only
' get and set the private fields, with no validation.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Namespace DAL
Public Class Invoice
    ''' <summary>
    ''' These defaults (0, DateTime.MinValue, empty string, False) stay in place after the
    ''' parameterless constructor, and also wherever the DataRow constructor finds DBNull in a
    ''' nullable column.
    ''' </summary>
    Private m_InvoiceID As Integer = 0
    Private m_InvoiceDate As DateTime = DateTime.MinValue
    Private m_SaleID As Integer = 0
    Private m_InvoiceNum As String = ""
    Private m_Memo As String = ""
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Integer = 0
    Private m_UpdateVer As Byte() = Nothing
    Private m_ExportReady As Boolean = False

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument to its field as given. InvoiceNumEx has no parameter here, so
    ''' _InvoiceNumEx stays Nothing, whereas the DataRow constructor sets it to "".
    ''' </summary>
    Public Sub New(ByVal InvoiceID As Integer, ByVal InvoiceDate As DateTime, ByVal SaleID As Integer, ByVal InvoiceNum As String, ByVal Memo As String, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte(), ByVal exportready As Boolean)
        m_InvoiceID = InvoiceID
        m_InvoiceDate = InvoiceDate
        m_SaleID = SaleID
        m_InvoiceNum = InvoiceNum
        m_Memo = Memo
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
        m_ExportReady = exportready
    End Sub

    ''' <summary>
    ''' Only InvoiceDate, InvoiceNum, Memo, ExportReady and InvoiceNumEx are checked for DBNull.
    ''' InvoiceID, SaleID, LastUpdated and UpdatedBy are converted directly, so a DBNull in any of
    ''' them throws InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_InvoiceID = CInt(Data("InvoiceID"))
        If Not TypeOf Data("InvoiceDate") Is DBNull Then
            m_InvoiceDate = CDate(Data("InvoiceDate"))
        End If
        m_SaleID = CInt(Data("SaleID"))
        If Not TypeOf Data("InvoiceNum") Is DBNull Then
            m_InvoiceNum = CStr(Data("InvoiceNum"))
        End If
        If Not TypeOf Data("Memo") Is DBNull Then
            m_Memo = CStr(Data("Memo"))
        End If
        m_LastUpdated = CDate(Data("LastUpdated"))
        m_UpdatedBy = CInt(Data("UpdatedBy"))
        m_UpdateVer = Data("UpdateVer")
        ' Reset to False first, so a DBNull ExportReady reads as not export-ready.
        m_ExportReady = False
        If Not TypeOf Data("ExportReady") Is DBNull Then
            m_ExportReady = Data("ExportReady")
        End If
        _InvoiceNumEx = ""
        ' InvoiceNumEx is optional in the row's table. Checking Columns.Contains lets rows from
        ' result sets without that column still load, leaving the value as "".
        If Data.Table.Columns.Contains("InvoiceNumEx") Then
            If Not TypeOf Data("InvoiceNumEx") Is DBNull Then
                _InvoiceNumEx = CStr(Data("InvoiceNumEx"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs spDocketScreen in "isinvoice_locked" mode and returns the isLocked column of the first
    ''' row. It returns False when there is no table or no row. Database exceptions are not caught
    ''' and reach the caller.
    ''' </summary>
    Public Shared Function isLocked(InvocieId As Int64) As Boolean

        ' VB array bounds are upper indices, so params(1) holds two parameters, at indices 0 and
        ' 1.
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "isinvoice_locked"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = InvocieId

        Dim DS = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", params)
        If DS.Tables.Count > 0 Then
            If DS.Tables(0).Rows.Count > 0 Then
                Return CBool(DS.Tables(0).Rows(0)("isLocked"))
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Returns Nothing when the dataset is Nothing, has no tables, or its first table has no rows.
    ''' Any exception is logged through LogError.Write and also yields Nothing, so a caller cannot
    ''' tell a missing invoice from a failed query.
    ''' </summary>
    Public Shared Function SelectInvoice(ByVal InvoiceID As Integer) As Invoice
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@InvoiceID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = InvoiceID
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Invoice_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New Invoice(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs Invoice_Delete and discards the scalar result. Unlike SelectInvoice, exceptions are not
    ''' caught here.
    ''' </summary>
    Public Shared Sub DeleteInvoice(ByVal InvoiceID As Integer)
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@InvoiceID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = InvoiceID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Invoice_Delete", params)

    End Sub


    ''' <summary>
    ''' Sends every editable field, plus the package flag and the user id, to save_Invoice. It
    ''' returns the Id column from the first row of the first result table. If the procedure returns
    ''' no table or no row, the indexing throws.
    ''' </summary>
    Public Shared Function save_Invoice(ByVal InvoiceID As Integer, _
ByVal InvoiceDate As DateTime, _
ByVal SaleID As Integer, _
ByVal InvoiceNum As String, _
ByVal Memo As String, _
ByVal exportready As Boolean, ByVal is365InvoicePackage As Boolean, ByVal userId As Integer, ByVal InvoiceNumEx As String) As Integer
        ' Nine slots, indices 0 through 8, one per parameter below.
        Dim params(8) As SqlParameter

        params(0) = New SqlParameter("@InvoiceDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = InvoiceDate

        params(1) = New SqlParameter("@SaleID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SaleID

        ' The declared size of 40 caps the value that SqlClient sends. A longer invoice number is
        ' cut to its first 40 characters.
        params(2) = New SqlParameter("@InvoiceNum", SqlDbType.VarChar, 40)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = InvoiceNum

        params(3) = New SqlParameter("@Memo", SqlDbType.NVarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Memo

        params(4) = New SqlParameter("@InvoiceID", SqlDbType.Int, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = InvoiceID

        params(5) = New SqlParameter("@Exportready", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = exportready

        params(6) = New SqlParameter("@is365InvoicePackage", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = is365InvoicePackage

        params(7) = New SqlParameter("@userId", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = userId

        params(8) = New SqlParameter("@InvoiceNumEx", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = InvoiceNumEx


        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_Invoice", params)

        Return CInt(ds.Tables(0).Rows(0)("Id"))

    End Function


    Public Property InvoiceID() As Integer
        Get
            Return m_InvoiceID
        End Get
        Set(ByVal Value As Integer)
            m_InvoiceID = Value
        End Set
    End Property

    Public Property InvoiceDate() As DateTime
        Get
            Return m_InvoiceDate
        End Get
        Set(ByVal Value As DateTime)
            m_InvoiceDate = Value
        End Set
    End Property

    Public Property SaleID() As Integer
        Get
            Return m_SaleID
        End Get
        Set(ByVal Value As Integer)
            m_SaleID = Value
        End Set
    End Property

    Public Property Memo() As String
        Get
            Return m_Memo
        End Get
        Set(ByVal Value As String)
            m_Memo = Value
        End Set
    End Property

    Public Property InvoiceNum() As String
        Get
            Return m_InvoiceNum
        End Get
        Set(ByVal Value As String)
            m_InvoiceNum = Value
        End Set

    End Property
    ''' <summary>
    ''' This backing field uses a different naming style from the m_ fields. Only the DataRow
    ''' constructor and the InvoiceNumEx setter assign it.
    ''' </summary>
    Private _InvoiceNumEx As String
    Public Property InvoiceNumEx() As String
        Get
            Return _InvoiceNumEx
        End Get
        Set(ByVal Value As String)
            _InvoiceNumEx = Value
        End Set

    End Property
    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            m_LastUpdated = Value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever byte array it was given or read from the UpdateVer column. Neither this class
    ''' nor save_Invoice sends it back to the database.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to True only from a non-null ExportReady column, the constructor argument, or this
    ''' setter. It is passed to save_Invoice only when the caller supplies it explicitly.
    ''' </summary>
    Public Property Exportready() As Boolean
        Get
            Return m_ExportReady
        End Get
        Set(ByVal Value As Boolean)
            m_ExportReady = Value
        End Set
    End Property

End Class
End Namespace
