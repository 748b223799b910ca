Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Holds one variation row, plus shared calls that insert, update and read variations through
''' stored procedures.
''' </summary>
Public Class EstimationVariation

    ''' <summary>
    ''' An instance built with New() keeps these defaults, zero IDs and an empty detail string,
    ''' until properties are set.
    ''' </summary>
    Private m_VariationID As Integer = 0
    Private m_QuoteID As Integer = 0
    Private m_ClientID As Integer = 0
    Private m_ClientContactID As Integer = 0
    ''' <summary>
    ''' Nothing for a Date gives Date.MinValue, so unset dates hold that value rather than null.
    ''' </summary>
    Private m_LastUpdated As Date = Nothing
    Private m_UpdatedBy As Integer = 0
    Private m_DateAdded As Date = Nothing
    Private m_AddedBy As Integer = 0
    Private m_VariationDetail As String = ""

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies each argument into its field; ClientContactID arrives as a String and is converted to
    ''' Integer on assignment, so a non-numeric string raises here.
    ''' </summary>
    Public Sub New(VariationID As Integer, QuoteID As Integer, ClientID As Integer, ClientContactID As String, LastUpdated As Date, UpdatedBy As Integer, DateAdded As Date, AddedBy As Integer, VariationDetail As String)
        Me.m_VariationID = VariationID
        Me.m_QuoteID = QuoteID
        Me.m_ClientID = ClientID
        Me.m_ClientContactID = ClientContactID
        Me.m_LastUpdated = LastUpdated
        Me.m_UpdatedBy = UpdatedBy
        Me.m_DateAdded = DateAdded
        Me.m_AddedBy = AddedBy
        Me.m_VariationDetail = VariationDetail
    End Sub

    ''' <summary>
    ''' Every listed column must be present and non-null; a DBNull in any of them raises on
    ''' conversion.
    ''' </summary>
    Public Sub New(Data As DataRow)
        ' Each value is converted implicitly to its field's type, so a column of another type that
        ' cannot convert also raises.
        Me.m_VariationID = Data("VariationID")
        Me.m_QuoteID = Data("QuoteID")
        Me.m_ClientID = Data("ClientID")
        Me.m_ClientContactID = Data("ClientContactID")
        Me.m_LastUpdated = Data("LastUpdated")
        Me.m_UpdatedBy = Data("UpdatedBy")
        Me.m_DateAdded = Data("DateAdded")
        Me.m_AddedBy = Data("AddedBy")
        Me.m_VariationDetail = Data("VariationDetail")
    End Sub

    ''' <summary>
    ''' Returns 0 on success and rethrows failures. VariationID is sent in and then overwritten with
    ''' the procedure's output.
    ''' </summary>
    Public Shared Function EstimationVariation_Insert(QuoteID As Long, ClientID As Long, ClientContactID As Integer, LastUpdated As Date, UpdatedBy As Integer, DateAdded As Date, ByRef AddedBy As Integer, VariationDetail As String, ByRef VariationID As Integer) As Integer
        ' Insert and update take every value as an argument and never read an instance's fields,
        ' so a caller holding an EstimationVariation must unpack it; params(8) is the only two-way
        ' parameter, the rest are inputs.
        Dim params(8) As SqlParameter

        ' QuoteID and ClientID are Long here but are bound as 4-byte Int parameters.
        params(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ClientID

        params(2) = New SqlParameter("@ClientContactID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        ' A ClientContactID of zero or below is stored as NULL, so 0 means no contact.
        If ClientContactID > 0 Then params(2).Value = ClientContactID Else params(2).Value = DBNull.Value

        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated

        params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdatedBy

        params(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = DateAdded

        params(6) = New SqlParameter("@AddedBy", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        ' AddedBy is declared ByRef but is only read, so the caller's variable is left unchanged.
        params(6).Value = AddedBy

        ' No size is given for this VarChar, so SqlClient sizes it from the string passed in.
        params(7) = New SqlParameter("@VariationDetail", SqlDbType.VarChar)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = VariationDetail

        params(8) = New SqlParameter("@VariationID", SqlDbType.Int)
        params(8).Direction = ParameterDirection.InputOutput
        ' The caller's current VariationID goes in as the input value of the two-way parameter.
        params(8).Value = VariationID

        Try
            ' ExecuteScalar's return value is discarded; the only result used is the output
            ' parameter.
            Call SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationVariation_Insert", params)

            ' Output parameters are filled only once the call completes, so this read must come
            ' after it.
            VariationID = params(8).Value

            ' Always 0 when the call completes, so the return value carries no status from the
            ' procedure.
            Return 0

        Catch ex As Exception
            ' Throw ex rethrows the same exception object, but resets its stack trace to start in
            ' this method.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Uses the same parameter set as insert, keyed by VariationID.
    ''' </summary>
    Public Shared Function EstimationVariation_Update(QuoteID As Long, ClientID As Long, ClientContactID As Integer, LastUpdated As Date, UpdatedBy As Integer, DateAdded As Date, ByRef AddedBy As Integer, VariationDetail As String, ByVal VariationID As Integer) As Integer
        ' The parameters are built in the same order and with the same types as in insert.
        Dim params(8) As SqlParameter

        params(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ClientID

        params(2) = New SqlParameter("@ClientContactID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        ' Unlike insert, the contact is sent as given, so 0 is passed through rather than mapped
        ' to NULL.
        params(2).Value = ClientContactID

        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated

        params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdatedBy

        params(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = DateAdded

        params(6) = New SqlParameter("@AddedBy", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = AddedBy

        params(7) = New SqlParameter("@VariationDetail", SqlDbType.VarChar)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = VariationDetail

        params(8) = New SqlParameter("@VariationID", SqlDbType.Int)
        params(8).Direction = ParameterDirection.InputOutput
        params(8).Value = VariationID

        Try
            Call SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationVariation_Update", params)

            ' VariationID is ByVal here, so the value read back from the output parameter updates
            ' only the local copy and never reaches the caller.
            VariationID = params(8).Value

            ' As with insert, 0 is returned whenever the call completes.
            Return 0

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when the procedure yields no dataset, no table or no row; only the first row
    ''' is used.
    ''' </summary>
    Public Shared Function SelectEstimationVariation(VariationID As Integer) As EstimationVariation
        ' params(0) declares a one-element array holding only the key.
        Dim params(0) As SqlParameter
        Dim ds As DataSet

        params(0) = New SqlParameter("@VariationID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = VariationID

        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationVariation_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            ' Builds the result through the DataRow constructor, so a null or missing column in
            ' that row raises there and the catch rethrows it.
            Return New EstimationVariation(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the procedure's first table as it comes back; failures are rethrown.
    ''' </summary>
    Public Shared Function EstimationVariation_SelectBuyQuoteAndMaterial(QuoteID As Integer, MaterialID As Integer) As DataTable
        Dim params(1) As SqlParameter
        Dim ds As DataSet

        ' Both keys are bound as 4-byte Int inputs.
        params(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@MaterialID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MaterialID

        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationVariation_SelectBuyQuoteAndMaterial", params)

            ' Unlike SelectEstimationVariation, this has no guards: a Nothing dataset or one with
            ' no tables raises, and the catch rethrows it.
            Return ds.Tables(0)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Each property below reads or writes its backing field directly, with no validation; none of
    ''' them touch the database.
    ''' </summary>
    Public Property VariationID As Integer
        Get
            Return Me.m_VariationID
        End Get
        Set(value As Integer)
            Me.m_VariationID = value
        End Set
    End Property

    Public Property QuoteID As Integer
        Get
            Return Me.m_QuoteID
        End Get
        Set(value As Integer)
            Me.m_QuoteID = value
        End Set
    End Property

    Public Property ClientID As Integer
        Get
            Return Me.m_ClientID
        End Get
        Set(value As Integer)
            Me.m_ClientID = value
        End Set
    End Property

    ''' <summary>
    ''' This property is an Integer, while the nine-argument constructor takes the same value as a
    ''' String.
    ''' </summary>
    Public Property ClientContactID As Integer
        Get
            Return Me.m_ClientContactID
        End Get
        Set(value As Integer)
            Me.m_ClientContactID = value
        End Set
    End Property

    ''' <summary>
    ''' Only the constructors and this setter write this field; insert and update take their dates
    ''' as separate arguments.
    ''' </summary>
    Public Property LastUpdated As Date
        Get
            Return Me.m_LastUpdated
        End Get
        Set(value As Date)
            Me.m_LastUpdated = value
        End Set
    End Property

    Public Property UpdatedBy As Integer
        Get
            Return Me.m_UpdatedBy
        End Get
        Set(value As Integer)
            Me.m_UpdatedBy = value
        End Set
    End Property

    Public Property DateAdded As Date
        Get
            Return Me.m_DateAdded
        End Get
        Set(value As Date)
            Me.m_DateAdded = value
        End Set
    End Property

    Public Property AddedBy As Integer
        Get
            Return Me.m_AddedBy
        End Get
        Set(value As Integer)
            Me.m_AddedBy = value
        End Set
    End Property

    ''' <summary>
    ''' The DataRow constructor assigns this from the VariationDetail column, so a DBNull there
    ''' raises before this field is set.
    ''' </summary>
    Public Property VariationDetail As String
        Get
            Return Me.m_VariationDetail
        End Get
        Set(value As String)
            Me.m_VariationDetail = value
        End Set
    End Property

End Class
End Namespace
