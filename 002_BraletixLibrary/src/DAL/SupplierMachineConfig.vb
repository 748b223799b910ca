' Holds one supplier machine configuration record and moves it between SQL Server and callers.
' Each value sits in a private backing field behind a property. Instances come from the
' parameterless constructor, the all-values constructor, or the DataRow constructor, which every
' read method uses to turn result rows into objects. The shared methods run stored procedures or
' parameterized text through SqlHelper on Utils.ConnectionString. The select and delete methods
' log exceptions through LogError.Write and return Nothing, 0 or -1 instead of throwing.
' updatePlantID and Save_SupplierMachineConfig have no handler, so their exceptions reach the
' caller.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data

Namespace DAL
Public Class SupplierMachineConfig
	''' <summary>
	''' Zero is the default for a configuration built with the parameterless constructor, and it
	''' stays zero until a caller sets it.
	''' </summary>
	Private m_SupplierMachineConfigID As Integer = 0
	Private m_SupplierMachineID As Integer = 0
	Private m_MachineID As Integer = 0
	Private m_AssetID As String = ""
	Private m_MakeID As Integer = 0
	Private m_ModelID As Integer = 0
	Private m_Year As Integer = 0
	Private m_Capacity As String = ""
	Private m_GCM As String = ""
    Private m_GVM As String = ""
    Private m_Reading As Decimal = 0
    Private m_SecondReading As Decimal = 0
	Private m_Rego As String = ""
	Private m_Serial As String = ""
	Private m_Description As String = ""
	Private m_Operated As Boolean = False
	Private m_NonOperated As Boolean = False
	Private m_OutOfService As Boolean = False
	Private m_UpdatedBy As Integer = 0
	''' <summary>
	''' DateTime.MinValue marks an instance that has not been filled from a row or from the
	''' all-values constructor.
	''' </summary>
	Private m_LastUpdated As DateTime = DateTime.MinValue
	''' <summary>
	''' Row-version bytes read from the UpdateVer column; DeleteSupplierMachineConfig takes them as
	''' its Timestamp parameter.
	''' </summary>
	Private m_UpdateVer As Byte() = Nothing
	Private m_SupplierContactID As Integer = 0
    Private m_GPSIdentifier As String = ""
    Private m_isDoesTransport As Boolean = False
    ''' <summary>
    ''' Nullable so that a database NULL stays distinct from a real date; Save sends DBNull when it
    ''' has no value.
    ''' </summary>
    Private m_RegoExpiry As Nullable(Of DateTime)
    Private m_DepotId As Integer = 0
    Private m_AssetTags As String = ""
    Private m_COIDate As Nullable(Of DateTime)
    ''' <summary>
    ''' The dimensions are nullable here, but Save_SupplierMachineConfig takes plain Integers, so a
    ''' caller must choose a number before saving when one of these is null.
    ''' </summary>
    Private m_Length As Nullable(Of Integer)
    Private m_Width As Nullable(Of Integer)
    Private m_Height As Nullable(Of Integer)
    Private m_AssetRating As Integer
    ''' <summary>
    ''' This field has no initializer, so it is Nothing after the parameterless constructor and an
    ''' empty string after a DataRow load with a NULL PlantId.
    ''' </summary>
    Private mPlantID As String
    ''' <summary>
    ''' Stored as nullable but exposed through the Integer property RegoStateId, where a null reads
    ''' as 0.
    ''' </summary>
    Private mRegoStateId As Nullable(Of Integer)
    ''' <summary>
    ''' An auto-implemented property; the DataRow constructor writes its compiler-generated backing
    ''' field _AssetNotes directly, and the same applies to _AccountId and _ClassCodeId further
    ''' down.
    ''' </summary>
    Public Property AssetNotes As String
    ''' <summary>
    ''' Leaves every field at its declared default, with zero IDs, empty strings, null nullables and
    ''' Nothing for UpdateVer.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its backing field. AccountId, ClassCodeId and AssetNotes are not
    ''' among the arguments, so they keep their defaults of 0, 0 and Nothing.
    ''' </summary>
    Public Sub New(ByVal SupplierMachineConfigID As Integer, ByVal SupplierMachineID As Integer,
                    ByVal MachineID As Integer, ByVal AssetID As String, ByVal MakeID As Integer,
                    ByVal ModelID As Integer, ByVal Year As Integer, ByVal Capacity As String,
                    ByVal Reading As Decimal,
                    ByVal Rego As String, ByVal Serial As String, ByVal Description As String,
                    ByVal Operated As Boolean, ByVal NonOperated As Boolean, ByVal OutOfService As Boolean,
                    ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime,
                    ByVal UpdateVer As Byte(), ByVal SupplierContactID As Integer,
                    ByVal GPSIdentifier As String, ByVal isDoesTransport As Boolean, ByVal ExpiryDate? As DateTime, ByVal AssetPhoto As Byte(), ByVal AssetTags As String, ByVal COIDate? As DateTime, ByVal GVM As String, ByVal GCM As String,
                   ByVal Height As Integer?, ByVal Width As Integer?, ByVal Length As Integer?, ByVal PlantId As String, ByVal AssetRating As Integer, ByVal SecondReading As Decimal,
                   ByVal RegoStateId As Nullable(Of Integer), ByVal DepotId As Integer)

        MyBase.New()
        m_DepotId = DepotId
        m_SupplierMachineConfigID = SupplierMachineConfigID
        m_SupplierMachineID = SupplierMachineID
        m_MachineID = MachineID
        m_AssetID = AssetID
        m_MakeID = MakeID
        m_ModelID = ModelID
        m_Year = Year
        m_Capacity = Capacity
        m_Reading = Reading
        m_SecondReading = SecondReading
        m_Rego = Rego
        m_Serial = Serial
        m_Description = Description
        m_Operated = Operated
        m_NonOperated = NonOperated
        m_OutOfService = OutOfService
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
        m_SupplierContactID = SupplierContactID
        m_GPSIdentifier = GPSIdentifier
        m_isDoesTransport = isDoesTransport
        m_RegoExpiry = ExpiryDate
        m_AssetTags = AssetTags
        m_COIDate = COIDate
        m_GCM = GCM
        m_GVM = GVM
        m_Length = Length
        m_Width = Width
        m_Height = Height
        mPlantID = PlantId
        m_AssetRating = AssetRating
        mRegoStateId = RegoStateId
    End Sub

    ''' <summary>
    ''' Builds an instance from one result row. Columns read without a Columns.Contains check must
    ''' exist in the row's table, or the indexer throws. The Reading, SecondReading, RegoStateId,
    ''' DepotId, AccountId, AssetNotes and ClassCodeId columns are optional and default to zero or
    ''' empty when absent.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        MyBase.New()
        ' These columns are read with no DBNull check, so they must never be NULL; a DBNull cannot
        ' be converted to Integer or String and the constructor would throw.
        m_SupplierMachineConfigID = Data("SupplierMachineConfigID")
        m_SupplierMachineID = Data("SupplierMachineID")
        m_MachineID = Data("MachineID")
        m_AssetID = Data("AssetID")
        m_MakeID = Data("MakeID")
        m_ModelID = Data("ModelID")
        ' A NULL Year leaves m_Year at its default of 0.
        If Not TypeOf Data("Year") Is DBNull Then
            m_Year = Data("Year")
        End If
        If Not TypeOf Data("Capacity") Is DBNull Then
            m_Capacity = Data("Capacity")
        End If
        ' Reading is optional; when the column is missing or NULL the value stays 0.
        m_Reading = New Decimal()
        If (Data.Table.Columns.Contains("Reading")) Then
            If Not TypeOf (Data("Reading")) Is DBNull Then
                Dim val As New Decimal()
                ' The value goes through its string form and back. A failed parse leaves val at 0
                ' rather than throwing; for example, a stored 1234.5 becomes "1234.5" and then
                ' 1234.5.
                Decimal.TryParse(Data("Reading").ToString, val)
                m_Reading = val
            End If
        End If

        ' Same optional handling as Reading: a missing column, a NULL or an unparsable value all
        ' yield 0.
        m_SecondReading = New Decimal()
        If (Data.Table.Columns.Contains("SecondReading")) Then
            If Not TypeOf (Data("SecondReading")) Is DBNull Then
                Dim val As New Decimal()
                Decimal.TryParse(Data("SecondReading").ToString, val)
                m_SecondReading = val
            End If
        End If
        If Not TypeOf Data("Rego") Is DBNull Then
            m_Rego = Data("Rego")
        End If
        If Not TypeOf Data("Serial") Is DBNull Then
            m_Serial = Data("Serial")
        End If
        If Not TypeOf Data("Description") Is DBNull Then
            m_Description = Data("Description")
        End If
        ' The three status flags and the audit columns are also read without a null check and must
        ' hold values.
        m_Operated = Data("Operated")
        m_NonOperated = Data("NonOperated")
        m_OutOfService = Data("OutOfService")
        m_UpdatedBy = Data("UpdatedBy")
        m_LastUpdated = Data("LastUpdated")
        ' Keeps the row-version bytes so a later DeleteSupplierMachineConfig can pass them back as
        ' @UpdateVer.
        m_UpdateVer = Data("UpdateVer")
        If Not TypeOf Data("SupplierContactID") Is DBNull Then
            m_SupplierContactID = Data("SupplierContactID")
        End If
        If Not TypeOf Data("GPSIdentifier") Is DBNull Then
            m_GPSIdentifier = Data("GPSIdentifier")
        End If
        If Not TypeOf Data("isDoesTransport") Is DBNull Then
            m_isDoesTransport = Data("isDoesTransport")
        End If
        ' Starts with no value; CType unboxes a stored DateTime into the nullable only when the
        ' column is not NULL.
        m_RegoExpiry = New Nullable(Of DateTime)
        If Not TypeOf Data("RegoExpiry") Is DBNull Then
            m_RegoExpiry = CType(Data("RegoExpiry"), Nullable(Of DateTime))
        End If

        m_AssetTags = ""
        ' DBNull.Value.Equals gives the same test as TypeOf ... Is DBNull used above; NULL text
        ' columns end up as empty strings, not Nothing.
        If Not DBNull.Value.Equals(Data("AssetTags")) Then
            m_AssetTags = Data("AssetTags").ToString()
        End If

        m_COIDate = New Nullable(Of DateTime)
        If Not TypeOf Data("COIDate") Is DBNull Then
            m_COIDate = CType(Data("COIDate"), Nullable(Of DateTime))
        End If
        m_GVM = ""
        If Not DBNull.Value.Equals(Data("GVM")) Then
            m_GVM = Data("GVM").ToString()
        End If

        m_GCM = ""
        If Not DBNull.Value.Equals(Data("GCM")) Then
            m_GCM = Data("GCM").ToString()
        End If

        ' Height, Width and Length keep null for a database NULL instead of collapsing to 0,
        ' unlike the Integer IDs.
        m_Height = New Nullable(Of Integer)
        If Not DBNull.Value.Equals(Data("Height")) Then
            m_Height = CType(Data("Height"), Nullable(Of Integer))
        End If

        m_Width = New Nullable(Of Integer)
        If Not DBNull.Value.Equals(Data("Width")) Then
            m_Width = CType(Data("Width"), Nullable(Of Integer))
        End If

        m_Length = New Nullable(Of Integer)
        If Not DBNull.Value.Equals(Data("Length")) Then
            m_Length = CType(Data("Length"), Nullable(Of Integer))
        End If

        mPlantID = ""
        If Not DBNull.Value.Equals(Data("PlantId")) Then
            mPlantID = Data("PlantId").ToString()
        End If
        m_AssetRating = 0
        If Not DBNull.Value.Equals(Data("AssetRating")) Then
            m_AssetRating = CType(Data("AssetRating"), Integer)
        End If
        ' Set to 0 rather than to an empty nullable, so after a load a missing or NULL RegoStateId
        ' reads as 0 and still has a value. Save later sends 0 as DBNull.
        Me.mRegoStateId = 0
        If Data.Table.Columns.Contains("RegoStateId") Then
            If Not DBNull.Value.Equals(Data("RegoStateId")) Then
                mRegoStateId = CType(Data("RegoStateId"), Nullable(Of Integer))
            End If
        End If
        m_DepotId = 0
        If Data.Table.Columns.Contains("DepotId") Then
            If Not DBNull.Value.Equals(Data("DepotId")) Then
                m_DepotId = CType(Data("DepotId"), Integer)
            End If
        End If
        ' Writes the auto-property's backing field; the AccountId property then reads this value.
        _AccountId = 0
        If Data.Table.Columns.Contains("AccountId") Then
            If Not DBNull.Value.Equals(Data("AccountId")) Then
                _AccountId = CType(Data("AccountId"), Integer)
            End If
        End If

        _AssetNotes = ""
        If Data.Table.Columns.Contains("AssetNotes") Then
            If Not DBNull.Value.Equals(Data("AssetNotes")) Then
                _AssetNotes = CType(Data("AssetNotes"), String)
            End If
        End If

        _ClassCodeId = 0
        If Data.Table.Columns.Contains("ClassCodeId") Then
            If Not DBNull.Value.Equals(Data("ClassCodeId")) Then
                _ClassCodeId = CType(Data("ClassCodeId"), Integer)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns the raw DataSet from SupplierMachineConfig_SelectAll, or Nothing after logging any
    ''' exception.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineConfig() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps each row of the first table in a new instance. An empty table gives an empty list, but
    ''' any exception, including a missing DataSet, is logged and gives Nothing rather than an empty
    ''' list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierMachineConfig() As List(Of SupplierMachineConfig)
        Dim result As New List(Of SupplierMachineConfig)
        Try
            Dim dta As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAll", Nothing)
            ' Only the first table of the result is read; the rows must carry every column the
            ' DataRow constructor requires.
            For Each row As DataRow In dta.Tables(0).Rows
                result.Add(New SupplierMachineConfig(row))
            Next
            Return result
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the contact ID from a single-column parameterized query. The 0 result is ambiguous:
    ''' it means no row, a NULL contact or a logged exception alike.
    ''' </summary>
    Public Shared Function SelectSupplierContactId(ByVal SupplierMachineConfigID As Integer) As Integer
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SupplierMachineConfigID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString,
                             CommandType.Text,
                             "select SupplierContactID from SupplierMachineConfig where SupplierMachineConfigID=@SupplierMachineConfigID", prams)
            ' Each guard stops a short result from reaching the row indexer; for example, an ID
            ' with no matching record gives zero rows and returns 0.
            If ds Is Nothing Then Return 0
            If ds.Tables.Count < 1 Then Return 0
            If ds.Tables(0).Rows.Count < 1 Then Return 0
            ' A NULL SupplierContactID skips the return and falls through to the final 0.
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("SupplierContactID")) Then
                Return ds.Tables(0).Rows(0)("SupplierContactID")
            End If
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Loads one record through SupplierMachineConfig_Select. It returns Nothing for no row or
    ''' after a logged exception, so callers must check for Nothing before use.
    ''' </summary>
    Public Shared Function SelectSupplierMachineConfig(ByVal SupplierMachineConfigID As Integer) As SupplierMachineConfig
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SupplierMachineConfigID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString,
                             CommandType.StoredProcedure,
                             "SupplierMachineConfig_Select", prams)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            ' Only the first row is used if the procedure returns several.
            Return New SupplierMachineConfig(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs SupplierMachineConfig_Delete with the record ID and the row-version bytes. It returns 0
    ''' when the call completes without an exception and -1 after any logged exception; the scalar
    ''' result is ignored.
    ''' </summary>
    Public Shared Function DeleteSupplierMachineConfig(ByVal SupplierMachineConfigID As Integer, ByVal UpdateVer As Byte()) As Integer
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SupplierMachineConfigID
        ' Timestamp with size 8 carries the row-version bytes that the DataRow constructor read
        ' from UpdateVer.
        prams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = UpdateVer
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString,
                             CommandType.StoredProcedure,
                             "SupplierMachineConfig_Delete", prams)
            ' Reaching this line means the procedure ran without an exception; whether a row was
            ' removed is not checked.
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Updates only the PlantId column of one record with a parameterized text command. With no Try
    ''' block, connection or SQL errors go to the caller.
    ''' </summary>
    Public Shared Sub updatePlantID(SupplierMachineConfigID As Integer, PlantId As String)
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SupplierMachineConfigID

        ' A VarChar parameter of size 30, so SqlClient sends at most 30 characters of a longer
        ' PlantId.
        prams(1) = New SqlParameter("@PlantId", SqlDbType.VarChar, 30)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = PlantId
        ' The ExecuteScalar result is discarded; an ID with no matching row updates nothing and
        ' raises no error.
        SqlHelper.ExecuteScalar(Utils.ConnectionString,
                             CommandType.Text,
                              "update SupplierMachineConfig set PlantId=@PlantId WHERE SupplierMachineConfigID=@SupplierMachineConfigID", prams)
    End Sub
    ''' <summary>
    ''' Sends every value to SupplierMachineConfig_Save and writes the ID the procedure returns back
    ''' through the ByRef SupplierMachineConfigID. It returns 0 whenever it finishes, and exceptions
    ''' propagate because there is no Try block.
    ''' </summary>
    Public Shared Function Save_SupplierMachineConfig(ByVal SupplierMachineID As Integer, ByVal MachineID As Integer,
            ByVal AssetID As String, ByVal MakeID As Integer, ByVal ModelID As Integer, ByVal Year As Integer,
            ByVal Capacity As String, ByVal Rego As String, ByVal Serial As String, ByVal Description As String,
            ByVal Operated As Boolean, ByVal NonOperated As Boolean, ByVal OutOfService As Boolean,
            ByVal UpdatedBy As Integer, ByVal SupplierContactID As Integer, ByVal GPSIdentifier As String,
            ByRef SupplierMachineConfigID As Integer, ByVal isDoesTransport As Boolean, ByVal RegoExpiry As Nullable(Of DateTime), ByVal AssetPhoto As Byte(),
            ByVal AssetTags As String, ByVal COIDate? As DateTime, ByVal GVM As String, ByVal GCM As String,
                ByVal Length As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal AssetRating As Integer,
                ByVal Reading As Decimal, ByVal secondReading As Decimal, ByVal RegoStateId As Integer, removeLink As Boolean,
                ByVal DepotId As Integer,
                ByVal AccountId As Integer, AssetNotes As String, ByVal ClassCodeId As Integer) As Integer

        ' Index 35 gives 36 parameters, numbered 0 through 35, one for each value sent to the
        ' procedure.
        Dim prams(35) As SqlParameter
        prams(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SupplierMachineID
        prams(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = MachineID
        ' With no size given, SqlClient sizes AssetID and AssetNotes from the value; the sized
        ' text parameters below limit how many characters are sent.
        prams(2) = New SqlParameter("@AssetID", SqlDbType.NVarChar)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = AssetID
        prams(3) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = MakeID
        prams(4) = New SqlParameter("@ModelID", SqlDbType.Int, 4)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = ModelID
        prams(5) = New SqlParameter("@Year", SqlDbType.Int, 4)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = Year
        ' Capacity, Rego, Serial, GVM and GCM are sized at 20, so longer inputs are cut to that
        ' length on the way to the procedure.
        prams(6) = New SqlParameter("@Capacity", SqlDbType.NVarChar, 20)
        prams(6).Direction = ParameterDirection.Input
        prams(6).Value = Capacity

        prams(7) = New SqlParameter("@Reading", SqlDbType.Decimal)
        prams(7).Direction = ParameterDirection.Input
        prams(7).Value = Reading
        prams(8) = New SqlParameter("@Rego", SqlDbType.NVarChar, 20)
        prams(8).Direction = ParameterDirection.Input
        prams(8).Value = Rego
        prams(9) = New SqlParameter("@Serial", SqlDbType.NVarChar, 20)
        prams(9).Direction = ParameterDirection.Input
        prams(9).Value = Serial
        prams(10) = New SqlParameter("@Description", SqlDbType.NVarChar, 1024)
        prams(10).Direction = ParameterDirection.Input
        prams(10).Value = Description
        prams(11) = New SqlParameter("@Operated", SqlDbType.Bit, 1)
        prams(11).Direction = ParameterDirection.Input
        prams(11).Value = Operated
        prams(12) = New SqlParameter("@NonOperated", SqlDbType.Bit, 1)
        prams(12).Direction = ParameterDirection.Input
        prams(12).Value = NonOperated
        prams(13) = New SqlParameter("@OutOfService", SqlDbType.Bit, 1)
        prams(13).Direction = ParameterDirection.Input
        prams(13).Value = OutOfService
        prams(14) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        prams(14).Direction = ParameterDirection.Input
        prams(14).Value = UpdatedBy
        prams(15) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        prams(15).Direction = ParameterDirection.Input
        prams(15).Value = SupplierContactID
        prams(16) = New SqlParameter("@GPSIdentifier", SqlDbType.NVarChar, 100)
        prams(16).Direction = ParameterDirection.Input
        prams(16).Value = GPSIdentifier
        prams(17) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        prams(17).Direction = ParameterDirection.Input
        prams(17).Value = SupplierMachineConfigID
        prams(18) = New SqlParameter("@isDoesTransport", SqlDbType.Bit)
        prams(18).Direction = ParameterDirection.Input
        prams(18).Value = isDoesTransport
        prams(19) = New SqlParameter("@RegoExpiry", SqlDbType.DateTime)
        prams(19).Direction = ParameterDirection.Input
        ' A null RegoExpiry or COIDate is sent as DBNull rather than as a date.
        If RegoExpiry.HasValue Then
            prams(19).Value = RegoExpiry.Value
        Else
            prams(19).Value = System.DBNull.Value
        End If

        prams(20) = New SqlParameter("@AssetPhoto", SqlDbType.Image)
        prams(20).Direction = ParameterDirection.Input
        ' A Nothing photo becomes DBNull; a byte array goes through as Image data.
        If Not AssetPhoto Is Nothing Then
            prams(20).Value = AssetPhoto
        Else
            prams(20).Value = System.DBNull.Value
        End If

        prams(21) = New SqlParameter("@AssetTags", SqlDbType.VarChar, 255)
        prams(21).Direction = ParameterDirection.Input
        prams(21).Value = AssetTags

        prams(22) = New SqlParameter("@COIDate", SqlDbType.DateTime)
        prams(22).Direction = ParameterDirection.Input
        If COIDate.HasValue Then
            prams(22).Value = COIDate.Value
        Else
            prams(22).Value = System.DBNull.Value
        End If

        prams(23) = New SqlParameter("@GVM", SqlDbType.VarChar, 20)
        prams(23).Direction = ParameterDirection.Input
        prams(23).Value = GVM

        prams(24) = New SqlParameter("@GCM", SqlDbType.VarChar, 20)
        prams(24).Direction = ParameterDirection.Input
        prams(24).Value = GCM


        ' Height, Width and Length are plain Integers, so a value is always sent, including 0, and
        ' never DBNull.
        prams(25) = New SqlParameter("@Height", SqlDbType.Int)
        prams(25).Direction = ParameterDirection.Input
        prams(25).Value = Height

        prams(26) = New SqlParameter("@Width", SqlDbType.Int)
        prams(26).Direction = ParameterDirection.Input
        prams(26).Value = Width

        prams(27) = New SqlParameter("@Length", SqlDbType.Int)
        prams(27).Direction = ParameterDirection.Input
        prams(27).Value = Length
        ' AssetRating is sent as SmallInt, so it must lie between -32768 and 32767.
        prams(28) = New SqlParameter("@AssetRating", SqlDbType.SmallInt)
        prams(28).Direction = ParameterDirection.Input
        prams(28).Value = AssetRating
        prams(29) = New SqlParameter("@SecondReading", SqlDbType.Decimal)
        prams(29).Direction = ParameterDirection.Input
        prams(29).Value = secondReading
        prams(30) = New SqlParameter("@RegoStateId", SqlDbType.Int)
        prams(30).Direction = ParameterDirection.Input
        ' Zero or negative IDs mean "none" and are sent as DBNull; for example, a RegoStateId of
        ' 0, which a NULL load produces, saves as NULL. DepotId, AccountId and ClassCodeId follow
        ' the same rule.
        If RegoStateId > 0 Then
            prams(30).Value = RegoStateId
        Else
            prams(30).Value = System.DBNull.Value
        End If
        prams(31) = New SqlParameter("@removeLink", SqlDbType.Bit)
        prams(31).Direction = ParameterDirection.Input
        prams(31).Value = removeLink
        prams(32) = New SqlParameter("@DepotId", SqlDbType.Int)
        prams(32).Direction = ParameterDirection.Input
        If DepotId > 0 Then
            prams(32).Value = DepotId
        Else
            prams(32).Value = System.DBNull.Value
        End If
        prams(33) = New SqlParameter("@AccountId", SqlDbType.Int)
        prams(33).Direction = ParameterDirection.Input
        If AccountId > 0 Then
            prams(33).Value = AccountId
        Else
            prams(33).Value = System.DBNull.Value
        End If

        prams(34) = New SqlParameter("@AssetNotes", SqlDbType.NVarChar)
        prams(34).Direction = ParameterDirection.Input
        prams(34).Value = AssetNotes

        prams(35) = New SqlParameter("@ClassCodeId", SqlDbType.Int)
        prams(35).Direction = ParameterDirection.Input
        If ClassCodeId > 0 Then
            prams(35).Value = ClassCodeId
        Else
            prams(35).Value = System.DBNull.Value
        End If

        ' The procedure must return a result set whose first row has an id column; an empty result
        ' makes the row lookup throw.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_Save", prams)

        ' Read as Long; assigning it to the Integer ByRef parameter throws an OverflowException if
        ' it exceeds the Int32 range.
        Dim id As Long = ds.Tables(0).Rows(0)("id")
        If id > 0 Then
            ' The caller's ID changes only for a positive id; for example, a returned 57 sets it
            ' to 57, while 0 leaves the value the caller passed in.
            SupplierMachineConfigID = id
        End If
        ' The return value does not carry the ID; callers read it from the ByRef argument.
        Return 0
    End Function

    ''' <summary>
    ''' Auto-implemented; filled by the DataRow constructor through _ClassCodeId, and saved as
    ''' DBNull when 0 or less.
    ''' </summary>
    Public Property ClassCodeId As Integer
    Public Property AccountId As Integer
    Public Property DepotId() As Integer
        Get
            Return m_DepotId
        End Get
        Set(ByVal Value As Integer)
            m_DepotId = Value
        End Set
    End Property

    ''' <summary>
    ''' Presents the nullable field as an Integer, so a null value and a stored 0 both read as 0.
    ''' </summary>
    Public Property RegoStateId As Integer
        Get
            ' GetValueOrDefault turns a null value into 0 instead of throwing.
            Return mRegoStateId.GetValueOrDefault()
        End Get
        Set(AssetRating As Integer)
            ' Any Integer assigned here, including 0, becomes a non-null nullable value.
            mRegoStateId = AssetRating
        End Set
    End Property
    Public Property AssetRating As Integer
        Get
            Return m_AssetRating
        End Get
        Set(AssetRating As Integer)
            m_AssetRating = AssetRating
        End Set
    End Property

    ''' <summary>
    ''' Reads as Nothing on a fresh instance but as an empty string after a row with a NULL PlantId.
    ''' </summary>
    Public Property PlantID() As String
        Get
            Return mPlantID
        End Get
        Set(ByVal value As String)
            mPlantID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the nullable field as it is, so a NULL column from the database stays null here.
    ''' </summary>
    Public Property Length As Nullable(Of Integer)
        Get
            Return m_Length
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            m_Length = Value
        End Set
    End Property

    Public Property Width As Nullable(Of Integer)
        Get
            Return m_Width
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            m_Width = Value
        End Set
    End Property

    Public Property Height As Nullable(Of Integer)
        Get
            Return m_Height
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            m_Height = Value
        End Set
    End Property

    ''' <summary>
    ''' A null COIDate round-trips: it is loaded from a NULL column and saved as DBNull.
    ''' </summary>
    Public Property COIDate() As Nullable(Of DateTime)
        Get
            Return m_COIDate
        End Get
        Set(ByVal Value As Nullable(Of DateTime))
            m_COIDate = Value
        End Set
    End Property

    Public Property RegoExpiry() As Nullable(Of DateTime)
        Get
            Return m_RegoExpiry
        End Get
        Set(ByVal Value As Nullable(Of DateTime))
            m_RegoExpiry = Value
        End Set
    End Property

    ''' <summary>
    ''' Save_SupplierMachineConfig returns the saved ID through its ByRef argument rather than
    ''' through this property, so callers must copy it here if the instance should carry it.
    ''' </summary>
    Public Property SupplierMachineConfigID() As Integer
        Get
            Return m_SupplierMachineConfigID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineConfigID = Value
        End Set
    End Property
    Public Property SupplierMachineID() As Integer
        Get
            Return m_SupplierMachineID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineID = Value
        End Set
    End Property
    Public Property MachineID() As Integer
        Get
            Return m_MachineID
        End Get
        Set(ByVal Value As Integer)
            m_MachineID = Value
        End Set
    End Property
    Public Property AssetID() As String
        Get
            Return m_AssetID
        End Get
        Set(ByVal Value As String)
            m_AssetID = Value
        End Set
    End Property
    Public Property AssetTags() As String
        Get
            Return m_AssetTags
        End Get
        Set(ByVal Value As String)
            m_AssetTags = Value
        End Set
    End Property
    Public Property MakeID() As Integer
        Get
            Return m_MakeID
        End Get
        Set(ByVal Value As Integer)
            m_MakeID = Value
        End Set
    End Property
    Public Property ModelID() As Integer
        Get
            Return m_ModelID
        End Get
        Set(ByVal Value As Integer)
            m_ModelID = Value
        End Set
    End Property
    Public Property Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Public Property GCM() As String
        Get
            Return m_GCM
        End Get
        Set(ByVal Value As String)
            m_GCM = Value
        End Set
    End Property
    Public Property GVM() As String
        Get
            Return m_GVM
        End Get
        Set(ByVal Value As String)
            m_GVM = Value
        End Set
    End Property
    Public Property Capacity() As String
        Get
            Return m_Capacity
        End Get
        Set(ByVal Value As String)
            m_Capacity = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds 0 when the column was absent, NULL or unparsable, so 0 does not prove a reading was
    ''' stored.
    ''' </summary>
    Public Property Reading() As Decimal
        Get
            Return m_Reading
        End Get
        Set(ByVal Value As Decimal)
            m_Reading = Value
        End Set
    End Property
    Public Property SecondReading() As Decimal
        Get
            Return m_SecondReading
        End Get
        Set(ByVal Value As Decimal)
            m_SecondReading = Value
        End Set
    End Property
    Public Property Rego() As String
        Get
            Return m_Rego
        End Get
        Set(ByVal Value As String)
            m_Rego = Value
        End Set
    End Property
    Public Property Serial() As String
        Get
            Return m_Serial
        End Get
        Set(ByVal Value As String)
            m_Serial = Value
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
    Public Property Operated() As Boolean
        Get
            Return m_Operated
        End Get
        Set(ByVal Value As Boolean)
            m_Operated = Value
        End Set
    End Property
    Public Property NonOperated() As Boolean
        Get
            Return m_NonOperated
        End Get
        Set(ByVal Value As Boolean)
            m_NonOperated = Value
        End Set
    End Property
    Public Property OutOfService() As Boolean
        Get
            Return m_OutOfService
        End Get
        Set(ByVal Value As Boolean)
            m_OutOfService = Value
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
    ''' DateTime.MinValue unless the instance was loaded from a row or built with the all-values
    ''' constructor.
    ''' </summary>
    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            m_LastUpdated = Value
        End Set
    End Property
    ''' <summary>
    ''' Delete takes these bytes explicitly, so pass this value to DeleteSupplierMachineConfig
    ''' together with SupplierMachineConfigID.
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
    ''' A NULL SupplierContactID loads as 0, the same 0 that SelectSupplierContactId returns for a
    ''' missing value.
    ''' </summary>
    Public Property SupplierContactID() As Integer
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactID = Value
        End Set
    End Property
    Public Property GPSIdentifier() As String
        Get
            Return m_GPSIdentifier
        End Get
        Set(ByVal Value As String)
            m_GPSIdentifier = Value
        End Set
    End Property
    Public Property isDoesTransport() As Boolean
        Get
            Return m_isDoesTransport
        End Get
        Set(ByVal Value As Boolean)
            m_isDoesTransport = Value
        End Set
    End Property

End Class

End Namespace
