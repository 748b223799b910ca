' Maps one buy-back row to an object and wraps the EstimationBuyBack stored procedures. Reads come
' back in one of two forms: SelectBuyBack returns an EstimationBuyBack built by the DataRow
' constructor, and the quote-and-material query returns a raw DataTable. Insert and Update are
' shared functions that take every column as a separate argument rather than an instance. A
' ClientContactID of 0 stands for no contact: Insert sends NULL for it, and the DataRow
' constructor leaves 0 when the column is null. Every database call goes through SqlHelper with
' ConnectionString, and any exception is rethrown to the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils
Imports System.Data.SqlClient

Namespace DAL
Public Class EstimationBuyBack

#Region "Fields"
    ''' <summary>
    ''' Integer fields start at 0, so an object from the empty constructor reports BuyBackID 0 until
    ''' a value is assigned.
    ''' </summary>
    Private m_BuyBackID As Int32 = 0
    Private m_QuoteID As Int32 = 0
    Private m_ClientID As Int32 = 0
    ''' <summary>
    ''' 0 means no contact; the DataRow constructor keeps 0 when the column is null, and Insert
    ''' turns any value of 0 or less into NULL.
    ''' </summary>
    Private m_ClientContactID As Int32 = 0
    ''' <summary>
    ''' New Date yields Date.MinValue, which is what the date properties return until they are set.
    ''' </summary>
    Private m_LastUpdated As New Date
    Private m_UpdatedBy As New Int32
    Private m_DateAdded As New Date
    Private m_AddedBy As New Int32
    Private m_CommenceDate As New Date
    Private m_SiteInspected As Boolean = False
    Private m_MaterialInspected As Boolean = False
#End Region

#Region "Methods"

    ''' <summary>
    ''' Leaves every field at its default, for callers that fill the properties one by one.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument into its field without checks. ClientContactID arrives as a String and
    ''' is converted implicitly to Int32 when stored, so it must hold an integer or the assignment
    ''' throws.
    ''' </summary>
    Public Sub New(ByVal BuyBackID As Int32, ByVal QuoteID As Int32, ByVal ClientID As Int32, ByVal ClientContactID As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Int32, ByVal DateAdded As Date, ByVal AddedBy As Int32, ByVal CommenceDate As Date,
                    ByVal SiteInspected As Boolean, ByVal MaterialInspected As Boolean)
        m_BuyBackID = BuyBackID
        m_QuoteID = QuoteID
        m_ClientID = ClientID
        m_ClientContactID = ClientContactID
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_DateAdded = DateAdded
        m_AddedBy = AddedBy
        m_CommenceDate = CommenceDate
        m_SiteInspected = SiteInspected
        m_MaterialInspected = MaterialInspected
    End Sub

    ''' <summary>
    ''' Every column must be present and, except ClientContactID, not null. A missing column throws ArgumentException, and
    ''' DBNull does not convert to Int32, Date or Boolean, so it throws InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_BuyBackID = Data("BuyBackID")
        m_QuoteID = Data("QuoteID")
        m_ClientID = Data("ClientID")
        ' The IsNull guard keeps 0 for a null contact, which mirrors Insert mapping 0 back to NULL
        ' on the way in.
        If Not Data.IsNull("ClientContactID") Then m_ClientContactID = Data("ClientContactID")
        m_LastUpdated = Data("LastUpdated")
        m_UpdatedBy = Data("UpdatedBy")
        m_DateAdded = Data("DateAdded")
        m_AddedBy = Data("AddedBy")
        m_CommenceDate = Data("CommenceDate")
        m_SiteInspected = Data("SiteInspected")
        m_MaterialInspected = Data("MaterialInspected")
    End Sub

    ''' <summary>
    ''' Runs EstimationBuyBack_Insert with 11 parameters. The new key comes back through the ByRef
    ''' BuyBackID, not through the return value, which is 0 whenever the call succeeds. A failing
    ''' call propagates its exception instead of returning a code.
    ''' </summary>
    Public Shared Function EstimationBuyBack_Insert(ByVal QuoteID As Int64, ByVal ClientID As Int64, ByVal ClientContactID As Integer,
                                                    ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal DateAdded As Date, ByRef AddedBy As Integer,
                                                    ByVal CommenceDate As Date, ByVal SiteInspected As Boolean, ByVal MaterialInspected As Boolean, ByRef BuyBackID As Integer) As Integer
        ' VB array bounds are upper indexes, so (10) gives 11 slots, 0 to 10, one per procedure
        ' parameter. With CommandType.StoredProcedure, SqlClient binds parameters by name rather
        ' than by position.
        Dim sqlParameters(10) As SqlParameter

        sqlParameters(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = QuoteID

        sqlParameters(1) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = ClientID

        sqlParameters(2) = New SqlParameter("@ClientContactID", SqlDbType.Int)
        sqlParameters(2).Direction = ParameterDirection.Input
        ' Example: a ClientContactID of 0 or -1 is sent as NULL, and 17 is sent as 17.
        If ClientContactID > 0 Then sqlParameters(2).Value = ClientContactID Else sqlParameters(2).Value = DBNull.Value

        sqlParameters(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        sqlParameters(3).Direction = ParameterDirection.Input
        sqlParameters(3).Value = LastUpdated

        sqlParameters(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        sqlParameters(4).Direction = ParameterDirection.Input
        sqlParameters(4).Value = UpdatedBy

        sqlParameters(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime)
        sqlParameters(5).Direction = ParameterDirection.Input
        sqlParameters(5).Value = DateAdded

        sqlParameters(6) = New SqlParameter("@AddedBy", SqlDbType.Int)
        sqlParameters(6).Direction = ParameterDirection.Input
        sqlParameters(6).Value = AddedBy

        sqlParameters(7) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
        sqlParameters(7).Direction = ParameterDirection.Input
        sqlParameters(7).Value = CommenceDate

        sqlParameters(8) = New SqlParameter("@SiteInspected", SqlDbType.Bit)
        sqlParameters(8).Direction = ParameterDirection.Input
        sqlParameters(8).Value = SiteInspected

        sqlParameters(9) = New SqlParameter("@MaterialInspected", SqlDbType.Bit)
        sqlParameters(9).Direction = ParameterDirection.Input
        sqlParameters(9).Value = MaterialInspected

        sqlParameters(10) = New SqlParameter("@BuyBackID", SqlDbType.Int)
        ' InputOutput lets the procedure write the new key back, while the caller's current value
        ' is still sent as the input side.
        sqlParameters(10).Direction = ParameterDirection.InputOutput
        sqlParameters(10).Value = BuyBackID

        Try
            ' The scalar result is discarded. Output parameter values are filled in only after
            ' execution, so the read on the next line must follow this call.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationBuyBack_Insert", sqlParameters)
            ' Copies the procedure's output into the caller's variable; a DBNull output would not
            ' convert to Integer and would throw.
            BuyBackID = sqlParameters(10).Value
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the same 11 parameters as Insert to EstimationBuyBack_Update, but all as Input, with
    ''' BuyBackID passed by value. Returns 0 on success and rethrows on failure.
    ''' </summary>
    Public Shared Function EstimationBuyBack_Update(ByVal QuoteID As Int64, ByVal ClientID As Int64, ByVal ClientContactID As Integer,
                                                    ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal DateAdded As Date, ByRef AddedBy As Integer,
                                                    ByVal CommenceDate As Date, ByVal SiteInspected As Boolean, ByVal MaterialInspected As Boolean, ByVal BuyBackID As Integer) As Integer
        Dim sqlParameters(10) As SqlParameter

        sqlParameters(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = QuoteID

        sqlParameters(1) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = ClientID

        sqlParameters(2) = New SqlParameter("@ClientContactID", SqlDbType.Int)
        sqlParameters(2).Direction = ParameterDirection.Input
        ' Unlike Insert, the value is passed as given, so 0 reaches the procedure as 0 rather than
        ' NULL.
        sqlParameters(2).Value = ClientContactID

        sqlParameters(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        sqlParameters(3).Direction = ParameterDirection.Input
        sqlParameters(3).Value = LastUpdated

        sqlParameters(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        sqlParameters(4).Direction = ParameterDirection.Input
        sqlParameters(4).Value = UpdatedBy

        sqlParameters(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime)
        sqlParameters(5).Direction = ParameterDirection.Input
        sqlParameters(5).Value = DateAdded

        sqlParameters(6) = New SqlParameter("@AddedBy", SqlDbType.Int)
        sqlParameters(6).Direction = ParameterDirection.Input
        sqlParameters(6).Value = AddedBy

        sqlParameters(7) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
        sqlParameters(7).Direction = ParameterDirection.Input
        sqlParameters(7).Value = CommenceDate

        sqlParameters(8) = New SqlParameter("@SiteInspected", SqlDbType.Bit)
        sqlParameters(8).Direction = ParameterDirection.Input
        sqlParameters(8).Value = SiteInspected

        sqlParameters(9) = New SqlParameter("@MaterialInspected", SqlDbType.Bit)
        sqlParameters(9).Direction = ParameterDirection.Input
        sqlParameters(9).Value = MaterialInspected

        sqlParameters(10) = New SqlParameter("@BuyBackID", SqlDbType.Int)
        sqlParameters(10).Direction = ParameterDirection.Input
        sqlParameters(10).Value = BuyBackID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationBuyBack_Update", sqlParameters)
            BuyBackID = sqlParameters(10).Value
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the procedure yields no dataset, no table or no rows; otherwise it
    ''' builds the object from the first row only. A lookup miss therefore gives Nothing, while a
    ''' database failure throws.
    ''' </summary>
    Public Shared Function SelectBuyBack(ByVal BuyBackID As Integer) As EstimationBuyBack
        Dim sqlParameters(0) As SqlParameter

        sqlParameters(0) = New SqlParameter("@BuyBackID", SqlDbType.Int, 4)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = BuyBackID

        Try
            Dim LnSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationBuyBack_Select", sqlParameters)
            If LnSet Is Nothing Then Return Nothing
            If LnSet.Tables.Count < 1 Then Return Nothing
            If LnSet.Tables(0).Rows.Count < 1 Then Return Nothing
            ' The DataRow constructor's column rules apply here: any null column other than
            ' ClientContactID makes this throw InvalidCastException.
            Return New EstimationBuyBack(LnSet.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function EstimationBuyBack_SelectBuyQuoteAndMaterial(ByVal QuoteID As Integer, ByVal MaterialID As Integer) As DataTable
        Dim sqlParameters(1) As SqlParameter

        sqlParameters(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = QuoteID

        sqlParameters(1) = New SqlParameter("@MaterialID", SqlDbType.Int)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = MaterialID

        Try
            ' The first result table is returned as is, without the empty checks SelectBuyBack
            ' makes; if the procedure returns no result set, indexing Tables(0) throws.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationBuyBack_SelectBuyQuoteAndMaterial", sqlParameters).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Properties"

    Public Property BuyBackID() As Int32
        Get
            Return m_BuyBackID
        End Get
        Set(ByVal Value As Int32)
            m_BuyBackID = Value
        End Set
    End Property

    Public Property QuoteID() As Int32
        Get
            Return m_QuoteID
        End Get
        Set(ByVal Value As Int32)
            m_QuoteID = Value
        End Set
    End Property

    Public Property ClientID() As Int32
        Get
            Return m_ClientID
        End Get
        Set(ByVal Value As Int32)
            m_ClientID = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 means no contact, both when read from a null column and when written through
    ''' Insert.
    ''' </summary>
    Public Property ClientContactID() As Int32
        Get
            Return m_ClientContactID
        End Get
        Set(ByVal Value As Int32)
            m_ClientContactID = Value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    Public Property UpdatedBy() As Int32
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Int32)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property DateAdded() As Date
        Get
            Return m_DateAdded
        End Get
        Set(ByVal Value As Date)
            m_DateAdded = Value
        End Set
    End Property

    Public Property AddedBy() As Int32
        Get
            Return m_AddedBy
        End Get
        Set(ByVal Value As Int32)
            m_AddedBy = Value
        End Set
    End Property

    Public Property CommenceDate() As Date
        Get
            Return m_CommenceDate
        End Get
        Set(ByVal Value As Date)
            m_CommenceDate = Value
        End Set
    End Property

    Public Property SiteInspected() As Boolean
        Get
            Return m_SiteInspected
        End Get
        Set(ByVal Value As Boolean)
            m_SiteInspected = Value
        End Set
    End Property

    Public Property MaterialInspected() As Boolean
        Get
            Return m_MaterialInspected
        End Get
        Set(ByVal Value As Boolean)
            m_MaterialInspected = Value
        End Set
    End Property

#End Region
End Class
End Namespace
