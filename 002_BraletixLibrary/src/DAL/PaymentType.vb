' Maps PaymentType rows to objects and wraps the SQL that reads, saves, reorders, deletes and
' imports them. Many operations share the procedure spPaymentTerms and pick their behaviour with
' an @mode string, such as "isCODPayment", "updateName" or "delete". Save calls Save_PaymentTerm
' and writes the resulting ID back through its ByRef argument. Import runs a fixed sequence: an
' "init" call, a bulk copy into Account_imp, then an "import" call. The lookups that build objects
' log errors and return Nothing; the predicates, updates, Save and Delete let exceptions reach the
' caller.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class PaymentType

    ''' <summary>
    ''' The defaults describe an unsaved, empty payment type; the parameterised constructor and the
    ''' DataRow constructor overwrite them.
    ''' </summary>
    Private m_PaymentTypeID As Integer = 0
    Private m_PaymentName As String = ""
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Integer = 0
    Private m_UpdateVer As Byte() = Nothing
    Private m_isCOD As Boolean = False
    Private m_DisplayName As String = ""
    ''' <summary>
    ''' Has no initialiser, so it starts at 0; the parameterised constructor never sets it.
    ''' </summary>
    Private m_DisplayOrder As Int32

    Public Sub New()

    End Sub

    ''' <summary>
    ''' DisplayOrder is not an argument here, so it stays 0 for objects built this way.
    ''' </summary>
    Public Sub New(ByVal PaymentTypeID As Integer, ByVal PaymentName As String, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte(), ByVal isCOD As Boolean, ByVal DisplayName As String, Color As Integer?)
        m_PaymentTypeID = PaymentTypeID
        m_PaymentName = PaymentName
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
        m_isCOD = isCOD
        m_DisplayName = DisplayName
        ' _color is the hidden backing field of the auto-implemented Color property, because VB
        ' names are case-insensitive.
        _color = Color
    End Sub

    Property Color As Integer?
    ''' <summary>
    ''' PaymentTypeID, PaymentName, LastUpdated, UpdatedBy and UpdateVer must be present and
    ''' non-null, or the conversion throws. isCOD must exist as a column but may be null.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_PaymentTypeID = Data("PaymentTypeID")
        m_PaymentName = Data("PaymentName")
        m_LastUpdated = Data("LastUpdated")
        m_UpdatedBy = Data("UpdatedBy")
        m_UpdateVer = Data("UpdateVer")

        m_isCOD = False
        ' A null isCOD is read as False rather than failing the conversion.
        If Not DBNull.Value.Equals(Data("isCOD")) Then
            m_isCOD = Data("isCOD")
        End If

        m_DisplayName = String.Empty
        ' DisplayName, DisplayOrder and Color are optional columns, so rows from queries that omit
        ' them still load, with the defaults empty string, 0 and Nothing.
        If Data.Table.Columns.Contains("DisplayName") Then
            If Not DBNull.Value.Equals(Data("DisplayName")) Then
                m_DisplayName = Data("DisplayName").ToString
            End If
        End If

        m_DisplayOrder = 0
        If Data.Table.Columns.Contains("DisplayOrder") Then
            If Not DBNull.Value.Equals(Data("DisplayOrder")) Then
                m_DisplayOrder = Data("DisplayOrder")
            End If
        End If

        _color = Nothing
        If Data.Table.Columns.Contains("Color") Then
            If Not DBNull.Value.Equals(Data("Color")) Then
                ' Unboxing a boxed Integer straight to Integer? is allowed, so a stored 255
                ' becomes Color = 255.
                _color = DirectCast(Data("Color"), Integer?)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ID is sent as BigInt even though instances store it as Integer.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, PaymentTypeID As Long)
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@PaymentTypeID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        params(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder

        Dim sql As String = "update PaymentType set displayOrder=@displayOrder where PaymentTypeID=@PaymentTypeID"
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql, params)
    End Sub

    ''' <summary>
    ''' Returns the "id" column as text, or an empty string when there is no matching row or the
    ''' value is null; the dataset is assumed to hold at least one table.
    ''' </summary>
    Public Shared Function getId(PaymentTypeID As Long) As String
        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@PaymentTypeID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        Dim sql As String = "select id from PaymentType where PaymentTypeID=@PaymentTypeID"
        Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, params)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Dim row = ds.Tables(0).Rows(0)
                If (Not DBNull.Value.Equals(row("id"))) Then
                    Return row("id").ToString()
                End If
            End If
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the raw dataset without building objects and without catching errors.
    ''' </summary>
    Public Shared Function SelectAllPaymentType() As DataSet
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PaymentType_SelectAll", Nothing)
    End Function

    ''' <summary>
    ''' An empty table gives an empty list, but any error is logged and returns Nothing, never a
    ''' partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListPaymentType() As List(Of PaymentType)
        Dim results As New List(Of PaymentType)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PaymentType_SelectAll", Nothing)
            For Each row As DataRow In ds.Tables(0).Rows
                results.Add(New PaymentType(row))
            Next

            Return results
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' True exactly when the procedure's first result table has at least one row for this mode;
    ''' which payment types produce a row is decided inside spPaymentTerms.
    ''' </summary>
    Public Shared Function isCODOrCreditCard(ByVal PaymentTypeID As Integer) As Boolean
        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "isCODOrCreditCard"

        Dim ret As Boolean
        Dim ds As DataSet
        Dim dt As DataTable

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPaymentTerms", params)

        dt = ds.Tables(0)
        If dt.Rows.Count > 0 Then
            ret = True
        Else
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Works the same way with mode "isCODPayment", and does not read the isCOD flag held on a
    ''' loaded object.
    ''' </summary>
    Public Shared Function isCODPayment(PaymentTypeID As Integer) As Boolean
        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "isCODPayment"

        Dim ret As Boolean
        Dim ds As DataSet
        Dim dt As DataTable

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPaymentTerms", params)

        dt = ds.Tables(0)
        If dt.Rows.Count > 0 Then
            ret = True
        Else
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The row returned for this mode must carry every column the DataRow constructor requires;
    ''' otherwise the conversion fails, the error is logged and Nothing is returned.
    ''' </summary>
    Public Shared Function getPaymentTypeByName(PaymentName As String) As PaymentType
        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentName

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "GetPaymentTypeIDByName"

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPaymentTerms", params)

            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New PaymentType(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends the new name with mode "updateName"; nothing is returned to confirm that a row
    ''' changed.
    ''' </summary>
    Public Shared Sub updatePaymentTypeName(PaymentName As String, PaymentTypeID As Integer)
        Dim params(2) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentName

        params(1) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = PaymentTypeID

        params(2) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "updateName"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spPaymentTerms", params)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the ID has no row or when the call fails and the error is logged.
    ''' </summary>
    Public Shared Function SelectPaymentType(PaymentTypeID As Integer) As PaymentType
        Dim params(0) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@PaymentTypeID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PaymentType_Select", params)

            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New PaymentType(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    Public Shared Sub [Delete](PaymentTypeID As Integer)
        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        ' ExecuteScalar's result is discarded, so the caller gets no confirmation that a row was
        ' removed.
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "spPaymentTerms", params)
    End Sub

    ''' <summary>
    ''' Asks spBookingScreen whether the colour may be used for this ID, and returns the first row's
    ''' "msg" text, or an empty string when the procedure returns no rows.
    ''' </summary>
    Public Shared Function testAllowPaymentTypeColor(Id As Integer, Color As Integer) As String
        Dim params(2) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@Color", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Color

        params(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "test_allow_paymenttype_color"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("msg")
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' The caller's PaymentTypeID variable is replaced by the PaymentTypeID in the first result
    ''' row. For example, a variable holding 7 afterwards holds whatever ID the procedure returned
    ''' for that save. Always returns True; failures surface only as exceptions.
    ''' </summary>
    Public Shared Function Save(ByRef PaymentTypeID As Long, PaymentName As String, ByVal DisplayName As String, ByVal DisplayOrder As Integer, userId As Integer, isCOD As Boolean, Optional color As Integer? = Nothing) As Boolean
        Dim params(6) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@PaymentTypeID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PaymentTypeID

        ' A SqlParameter with Size 125 sends at most 125 characters, so longer names are cut
        ' short.
        params(1) = New SqlClient.SqlParameter("@PaymentName", SqlDbType.VarChar, 125)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = PaymentName

        params(2) = New SqlClient.SqlParameter("@DisplayName", SqlDbType.VarChar, 125)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayName

        params(3) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = DisplayOrder

        params(4) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = userId

        params(5) = New SqlClient.SqlParameter("@isCOD", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = isCOD

        params(6) = New SqlClient.SqlParameter("@Color", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input

        ' A missing colour is stored as DBNull, matching the DataRow constructor, which reads null
        ' back as Nothing.
        If color.HasValue Then
            params(6).Value = color
        Else
            params(6).Value = DBNull.Value
        End If

        Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_PaymentTerm", params)
        ' Requires the procedure to return at least one row with a PaymentTypeID column; otherwise
        ' indexing throws.
        PaymentTypeID = ds.Tables(0).Rows(0)("PaymentTypeID")
        Return True
    End Function

    ''' <summary>
    ''' Only the DataRow constructor and this setter give DisplayOrder a value other than 0.
    ''' </summary>
    Public Property DisplayOrder() As Int32
        Get
            Return m_DisplayOrder
        End Get
        Set(value As Int32)
            m_DisplayOrder = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(value As String)
            m_DisplayName = value
        End Set
    End Property

    Public Property PaymentTypeID() As Integer
        Get
            Return m_PaymentTypeID
        End Get
        Set(value As Integer)
            m_PaymentTypeID = value
        End Set
    End Property

    Public Property isCOD() As Boolean
        Get
            Return m_isCOD
        End Get
        Set(value As Boolean)
            m_isCOD = value
        End Set
    End Property

    Public Property PaymentName() As String
        Get
            Return m_PaymentName
        End Get
        Set(value As String)
            m_PaymentName = value
        End Set
    End Property

    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(value As DateTime)
            m_LastUpdated = value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(value As Integer)
            m_UpdatedBy = value
        End Set
    End Property

    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(value As Byte())
            m_UpdateVer = value
        End Set
    End Property

    ''' <summary>
    ''' The order of the steps matters: "init" runs before the rows are staged, and "import" runs
    ''' after them. The DataTable must contain the columns code, name and id, the only ones mapped
    ''' into Account_imp.
    ''' </summary>
    Public Shared Function Import(data As DataTable) As Boolean

        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "init"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spImportPaymentTerm", params)

        ' The bulk copy opens its own connection from GlobalApp.ConnectionString, while both
        ' procedure calls use ConnectionString.
        Using bulk As New SqlClient.SqlBulkCopy(GlobalApp.ConnectionString)
            bulk.DestinationTableName = "Account_imp"
            bulk.ColumnMappings.Add("code", "code")
            bulk.ColumnMappings.Add("name", "name")
            bulk.ColumnMappings.Add("id", "id")
            bulk.WriteToServer(data)
        End Using

        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "import"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spImportPaymentTerm", params)
        ' Returns True whenever no exception is thrown; the method has no other failure signal.
        Return True
    End Function
End Class
End Namespace
