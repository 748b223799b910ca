' Maps one supplier row to an object and wraps the stored procedures and queries that read,
' insert, update and delete supplier rows. Read methods call SqlHelper with the connection string
' from Utils. They return the results as DataSets, DataTables or Supplier objects built by the
' DataRow constructor. Insert and update take every column as a separate argument rather than a
' Supplier instance, so callers copy property values across themselves. Most property setters
' record the changed field name once in a shared list exposed through UpdatedFields, so callers
' can see which values were assigned after construction.
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class Supplier
    ''' <summary>
    ''' Holds the names of properties assigned through their tracking setters, each at most once, in
    ''' order of first assignment. The constructors write the backing fields directly, so a freshly
    ''' built or freshly loaded object reports no names here.
    ''' </summary>
    Private fieldsHasbeenSet As List(Of String)
    ''' <summary>
    ''' Returns the list itself rather than a copy, so a caller that clears or adds to it changes
    ''' what every later reader of UpdatedFields sees.
    ''' </summary>
    ReadOnly Property UpdatedFields As List(Of String)
        Get
            Return fieldsHasbeenSet
        End Get
    End Property
    ''' <summary>
    ''' Gives every field a defined starting value: empty strings for text, zero or False for
    ''' numbers and flags (Nothing on a value type), and Date.MinValue for dates. _Address2 and
    ''' _LegalEntityName are not set here and so start as Nothing. The other two constructors call
    ''' this one first.
    ''' </summary>
    Public Sub New()

        m_SupplierID = Nothing
        m_AccountingID = ""
        m_SupplierTypeID = Nothing
        m_IsIndividual = Nothing
        m_Name = ""
        m_LastName = ""
        m_FirstName = ""
        m_Address = ""
        m_Suburb = ""
        m_State = Nothing
        m_Country = Nothing
        m_PostCode = ""
        m_SMSMobile = ""
        m_Phone = ""
        m_Fax = ""
        m_Email = ""
        m_WWW = ""
        m_VolumeDiscount = Nothing
        ' Date.MinValue has year 1, which InsertSupplier and UpdateSupplier treat as no date,
        ' because any year of 1900 or earlier is sent as NULL.
        m_LastSync = Date.MinValue
        m_LastUpdated = Date.MinValue
        m_UpdatedBy = Nothing
        m_UpdateVer = Nothing
        ' Nothing on a Boolean is False, so an object that was never loaded reports
        ' AlwaysAvailable as False.
        m_AlwaysAvailable = Nothing
        m_ABN = ""
        m_ACN = ""
        m_AccountName = ""
        m_BSB = ""
        m_AccountNo = ""
        m_SecondMobile = ""
        m_SupTags = ""
        m_Rating = Nothing
        m_SecondaryEmail = ""

        ' Created here because every tracking setter calls Contains on this list, and both other
        ' constructors reach this line through Me.New before assigning anything.
        fieldsHasbeenSet = New List(Of String)
    End Sub

    ''' <summary>
    ''' Fills every column-backed field from its arguments without going through the property
    ''' setters, so UpdatedFields stays empty afterwards. Address2 and LegalEntityName have no
    ''' argument here and keep the Nothing left by the parameterless constructor.
    ''' </summary>
    Public Sub New(SupplierID As Integer, AccountingID As String, SupplierTypeID As Integer, IsIndividual As Boolean, Name As String, LastName As String, FirstName As String, Address As String, Suburb As String, State As Integer, Country As Integer, PostCode As String, SMSMobile As String, Phone As String, Fax As String, Email As String, WWW As String, VolumeDiscount As Decimal, LastSync As Date, LastUpdated As Date, UpdatedBy As Integer, UpdateVer() As Byte, AlwaysAvailable As Boolean, ABN As String, ACN As String, AccountName As String, BSB As String, AccountNo As String, SecondMobile As String, SupTags As String, Rating As Decimal, SecondaryEmail As String)
        Me.New
        m_SupplierID = SupplierID
        m_AccountingID = AccountingID
        m_SupplierTypeID = SupplierTypeID
        m_IsIndividual = IsIndividual
        m_Name = Name
        m_LastName = LastName
        m_FirstName = FirstName
        m_Address = Address
        m_Suburb = Suburb
        m_State = State
        m_Country = Country
        m_PostCode = PostCode
        m_SMSMobile = SMSMobile
        m_Phone = Phone
        m_Fax = Fax
        m_Email = Email
        m_WWW = WWW
        m_VolumeDiscount = VolumeDiscount
        m_LastSync = LastSync
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
        m_AlwaysAvailable = AlwaysAvailable
        m_ABN = ABN
        m_ACN = ACN
        m_AccountName = AccountName
        m_AccountNo = AccountNo
        m_BSB = BSB
        m_SecondMobile = SecondMobile
        m_SupTags = SupTags
        m_Rating = Rating
        m_SecondaryEmail = SecondaryEmail

    End Sub

    ''' <summary>
    ''' Builds a supplier from one row returned by the supplier procedures. Most nullable columns
    ''' are copied only when they are not DBNull, and otherwise keep the defaults from the
    ''' parameterless constructor. SupplierID, SupplierTypeID, IsIndividual, LastName, LastUpdated,
    ''' UpdatedBy and UpdateVer are cast with no DBNull check, so a NULL in any of them raises an
    ''' exception. Every column named here must exist in the table, except Address2 and
    ''' LegalEntityName, whose presence is checked first.
    ''' </summary>
    Public Sub New(Data As DataRow)
        Me.New
        m_SupplierID = CType(Data!SupplierID, Integer)
        If (Not (TypeOf Data!AccountingID Is DBNull)) Then
            m_AccountingID = CType(Data!AccountingID, String)
        End If
        m_SupplierTypeID = CType(Data!SupplierTypeID, Integer)
        m_IsIndividual = CType(Data!IsIndividual, Boolean)
        If (Not (TypeOf Data!Name Is DBNull)) Then
            m_Name = CType(Data!Name, String)
        End If
        m_LastName = CType(Data!LastName, String)
        If (Not (TypeOf Data!FirstName Is DBNull)) Then
            m_FirstName = CType(Data!FirstName, String)
        End If
        If (Not (TypeOf Data!Address Is DBNull)) Then
            m_Address = CType(Data!Address, String)
        End If
        ' Set explicitly because the parameterless constructor leaves it Nothing. Rows from
        ' queries without an Address2 column therefore yield an empty string, not Nothing.
        _Address2 = ""
        ' Checking the column first lets this constructor accept result sets that omit Address2,
        ' since reading a missing column by name would throw.
        If Data.Table.Columns.Contains("Address2") Then
            If (Not (TypeOf Data!Address2 Is DBNull)) Then
                _Address2 = CType(Data!Address2, String)
            End If
        End If
        If (Not (TypeOf Data!Suburb Is DBNull)) Then
            m_Suburb = CType(Data!Suburb, String)
        End If
        ' When State or Country is NULL the field keeps the 0 set by the parameterless
        ' constructor, which is also what getSupplierState reports for a NULL state.
        If (Not (TypeOf Data!State Is DBNull)) Then
            m_State = CType(Data!State, Integer)
        End If
        If (Not (TypeOf Data!Country Is DBNull)) Then
            m_Country = CType(Data!Country, Integer)
        End If
        If (Not (TypeOf Data!PostCode Is DBNull)) Then
            m_PostCode = CType(Data!PostCode, String)
        End If
        If (Not (TypeOf Data!SMSMobile Is DBNull)) Then
            m_SMSMobile = CType(Data!SMSMobile, String)
        End If
        If (Not (TypeOf Data!Phone Is DBNull)) Then
            m_Phone = CType(Data!Phone, String)
        End If
        If (Not (TypeOf Data!Fax Is DBNull)) Then
            m_Fax = CType(Data!Fax, String)
        End If
        If (Not (TypeOf Data!Email Is DBNull)) Then
            m_Email = CType(Data!Email, String)
        End If
        If (Not (TypeOf Data!WWW Is DBNull)) Then
            m_WWW = CType(Data!WWW, String)
        End If
        If (Not (TypeOf Data!VolumeDiscount Is DBNull)) Then
            m_VolumeDiscount = CType(Data!VolumeDiscount, Decimal)
        End If
        If (Not (TypeOf Data!LastSync Is DBNull)) Then
            m_LastSync = CType(Data!LastSync, Date)
        End If
        m_LastUpdated = CType(Data!LastUpdated, Date)
        m_UpdatedBy = CType(Data!UpdatedBy, Integer)
        ' The row version bytes are kept exactly as read so that they can later be passed back as
        ' @UpdateVer to Supplier_Update.
        m_UpdateVer = CType(Data!UpdateVer, Byte())
        If (Not (TypeOf Data!AlwaysAvailable Is DBNull)) Then
            m_AlwaysAvailable = CType(Data!AlwaysAvailable, Boolean)
        End If
        If (Not (TypeOf Data!ABN Is DBNull)) Then
            m_ABN = CType(Data!ABN, String)
        End If
        If (Not (TypeOf Data!ACN Is DBNull)) Then
            m_ACN = CType(Data!ACN, String)
        End If
        If (Not (TypeOf Data!AccountName Is DBNull)) Then
            m_AccountName = CType(Data!AccountName, String)
        End If
        If (Not (TypeOf Data!BSB Is DBNull)) Then
            m_BSB = CType(Data!BSB, String)
        End If
        If (Not (TypeOf Data!AccountNo Is DBNull)) Then
            m_AccountNo = CType(Data!AccountNo, String)
        End If
        m_SecondMobile = ""
        If (Not (TypeOf Data!SecondMobile Is DBNull)) Then
            ' Read with ToString instead of CType, so a column of a non-string type is turned into
            ' its text form instead of being cast.
            m_SecondMobile = Data!SecondMobile.ToString
        End If
        m_SupTags = ""
        If (Not (TypeOf Data!SupTags Is DBNull)) Then
            m_SupTags = Data!SupTags.ToString
        End If
        ' Nothing on a Decimal is 0, so a NULL rating reads back as 0 and cannot be told apart
        ' from a stored zero.
        m_Rating = Nothing
        If (Not (TypeOf Data!Rating Is DBNull)) Then
            m_Rating = CType(Data!Rating, Decimal)
        End If
        m_SecondaryEmail = ""
        ' DBNull.Value.Equals gives the same test as the TypeOf ... Is DBNull checks used for the
        ' earlier columns.
        If Not (DBNull.Value.Equals(Data!SecondaryEmail)) Then
            m_SecondaryEmail = Data!SecondaryEmail.ToString
        End If
        _LegalEntityName = ""
        ' Same optional-column guard as for Address2. Without the column, LegalEntityName is an
        ' empty string, not Nothing.
        If Data.Table.Columns.Contains("LegalEntityName") Then
            If Not (DBNull.Value.Equals(Data!LegalEntityName)) Then
                _LegalEntityName = Data!LegalEntityName.ToString
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs Supplier_SelectAll and returns its DataSet unchanged. On any exception the message and
    ''' stack trace go to LogError.Write and the caller gets Nothing, so callers must test for
    ''' Nothing instead of catching.
    ''' </summary>
    Public Shared Function SelectAllSupplier() As DataSet
        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll", Nothing)
            Return (ds)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Turns every row of the first result table from Supplier_SelectAll into a Supplier through
    ''' the DataRow constructor. If the call or any single row conversion fails, the error is logged
    ''' and Nothing is returned rather than the partly filled list. An empty table gives an empty
    ''' list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplier() As List(Of Supplier)
        Dim theList As New List(Of Supplier)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll", Nothing)
            ' Only the first table is read, and any further result sets are ignored.
            For Each row As DataRow In ds.Tables(0).Rows
                theList.Add(New Supplier(row))
            Next
            Return theList
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs Supplier_ValidOnly with the id sent as a BigInt and returns its first table; when the
    ''' argument is omitted, 0 is sent. There is no Try block, so database errors reach the caller
    ''' as exceptions, and so does a result with no tables, through the Tables(0) index.
    ''' </summary>
    Public Shared Function SelectAllValidOnly(Optional ByVal SupplierId As Long = 0) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New Data.SqlClient.SqlParameter("@supplierId", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierId
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_ValidOnly", params).Tables(0)
    End Function

    ''' <summary>
    ''' Sends the type ids as one varchar string of up to 1000 characters, so the format of that
    ''' list is decided by Supplier_ValidOnlyByType. The catch rethrows, so failures reach the
    ''' caller, unlike SelectAllSupplier, which logs the error and returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllValidOnly_BySupplierTypesIDs(ByVal SupplierTypeIDs As String) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New Data.SqlClient.SqlParameter("@SupplierTypeIDs", SqlDbType.VarChar, 1000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierTypeIDs

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_ValidOnlyByType", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Reads State straight from the Supplier table with a parameterised text query instead of a
    ''' stored procedure. Returns 0 both when no supplier has that id and when its State is NULL.
    ''' Exceptions are not caught.
    ''' </summary>
    Public Shared Function getSupplierState(SupplierID As Integer) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        Dim ds As DataSet = SQLHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v.State from Supplier v  where v.SupplierID=@SupplierID", params)
        ' AndAlso stops Rows(0) from being read when the result has no rows.
        If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("State")) Then
            ' The cell comes back as Object and is converted to Integer by implicit conversion on
            ' return.
            Return ds.Tables(0).Rows(0)("State")
        Else

            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the Name of the first matching row, or an empty string when no row matches. A NULL
    ''' name also gives an empty string, because DBNull.ToString returns String.Empty. Exceptions
    ''' are not caught.
    ''' </summary>
    Public Shared Function getSupplierName(SupplierID As Integer) As String
        Dim ds As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID


        ds = SQLHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select Name from Supplier v where v.SupplierID=@SupplierID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("Name").ToString
        Else

            Return ""
        End If
    End Function
    ''' <summary>
    ''' Loads one supplier through Supplier_Select. Returns Nothing for a missing dataset, for no
    ''' tables, for no rows, or for any exception (which is logged), so Nothing alone does not tell
    ''' a missing supplier from a failed query. Only the first row is used if several come back.
    ''' </summary>
    Public Shared Function SelectSupplier(ByVal SupplierID As Integer) As Supplier
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_Select", params)
            ' These guards run in order, so each later check can index the result safely.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return (New Supplier(ds.Tables(0).Rows(0)))
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends every column to Supplier_Update as its own typed parameter, with the string lengths
    ''' given below. The scalar result of the procedure is ignored and the function always returns
    ''' 0, so success shows only as the absence of an exception, and none is caught here. Address2
    ''' may be omitted and is then sent as an empty string.
    ''' </summary>
    Public Shared Function UpdateSupplier(ByVal SupplierID As Integer, ByVal AccountingID As String, ByVal SupplierTypeID As Integer, ByVal IsIndividual As Boolean, ByVal Name As String, ByVal LastName As String, ByVal FirstName As String, ByVal Address As String, ByVal Suburb As String, ByVal State As Integer, ByVal Country As Integer, ByVal PostCode As String, ByVal SMSMobile As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal WWW As String, ByVal VolumeDiscount As Decimal, ByVal LastSync As Date, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal AlwaysAvailable As Boolean, ByVal ABN As String, ByVal ACN As String, ByVal AccountName As String, ByVal BSB As String, ByVal AccountNo As String, ByVal SecondMobile As String, ByVal SupTags As String, ByVal Rating As Decimal, ByVal SecondaryEmail As String, ByVal LegalEntityName As String, Optional ByVal Address2 As String = "") As Integer
        ' 34 slots, indices 0 to 33. The parameters carry their names, so the order here need not
        ' follow the procedure's declaration.
        Dim params(33) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID
        params(1) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 50)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AccountingID
        params(2) = New SqlParameter("@SupplierTypeID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierTypeID
        params(3) = New SqlParameter("@IsIndividual", SqlDbType.Bit, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = IsIndividual
        params(4) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Name
        params(5) = New SqlParameter("@LastName", SqlDbType.NVarChar, 255)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = LastName
        params(6) = New SqlParameter("@FirstName", SqlDbType.NVarChar, 255)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = FirstName
        params(7) = New SqlParameter("@Address", SqlDbType.NVarChar, 255)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Address
        params(8) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Suburb
        params(9) = New SqlParameter("@State", SqlDbType.Int, 0)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = State
        params(10) = New SqlParameter("@Country", SqlDbType.Int, 0)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Country
        params(11) = New SqlParameter("@PostCode", SqlDbType.VarChar, 20)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = PostCode
        params(12) = New SqlParameter("@SMSMobile", SqlDbType.VarChar, 40)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = SMSMobile
        params(13) = New SqlParameter("@Phone", SqlDbType.NVarChar, 40)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = Phone
        params(14) = New SqlParameter("@Fax", SqlDbType.Char, 20)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = Fax
        params(15) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = Email
        params(16) = New SqlParameter("@WWW", SqlDbType.NVarChar, 150)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = WWW
        params(17) = New SqlParameter("@VolumeDiscount", SqlDbType.Decimal, 0)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = VolumeDiscount
        params(18) = New SqlParameter("@LastSync", SqlDbType.DateTime, 0)
        params(18).Direction = ParameterDirection.Input
        ' Dates from year 1901 on are sent unchanged, and earlier ones go as NULL. For example, a
        ' LastSync left at Date.MinValue has Year 1, so the column receives NULL rather than a
        ' date the SQL DateTime type could not hold.
        If LastSync.Year > 1900 Then
            params(18).Value = LastSync
        Else
            params(18).Value = Convert.DBNull
        End If
        params(19) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(19).Direction = ParameterDirection.Input
        If LastUpdated.Year > 1900 Then
            params(19).Value = LastUpdated
        Else
            params(19).Value = Convert.DBNull
        End If
        params(20) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(20).Direction = ParameterDirection.Input
        params(20).Value = UpdatedBy
        ' The eight row-version bytes, as read by the DataRow constructor, are passed back
        ' unchanged as an input.
        params(21) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(21).Direction = ParameterDirection.Input
        params(21).Value = UpdateVer
        params(22) = New SqlParameter("@AlwaysAvailable", SqlDbType.Bit, 0)
        params(22).Direction = ParameterDirection.Input
        params(22).Value = AlwaysAvailable
        params(23) = New SqlParameter("@ABN", SqlDbType.VarChar, 50)
        params(23).Direction = ParameterDirection.Input
        params(23).Value = ABN
        params(24) = New SqlParameter("@ACN", SqlDbType.VarChar, 50)
        params(24).Direction = ParameterDirection.Input
        params(24).Value = ACN
        params(25) = New SqlParameter("@AccountName", SqlDbType.VarChar, 200)
        params(25).Direction = ParameterDirection.Input
        params(25).Value = AccountName
        params(26) = New SqlParameter("@BSB", SqlDbType.VarChar, 10)
        params(26).Direction = ParameterDirection.Input
        params(26).Value = BSB
        params(27) = New SqlParameter("@AccountNo", SqlDbType.VarChar, 20)
        params(27).Direction = ParameterDirection.Input
        params(27).Value = AccountNo
        params(28) = New SqlParameter("@SecondMobile", SqlDbType.VarChar, 40)
        params(28).Direction = ParameterDirection.Input
        params(28).Value = SecondMobile
        params(29) = New SqlParameter("@SupTags", SqlDbType.VarChar, 255)
        params(29).Direction = ParameterDirection.Input
        params(29).Value = SupTags
        ' Rating is a Decimal in this class but goes out as a SmallInt parameter, so the value is
        ' converted to a 16-bit integer when the command runs.
        params(30) = New SqlParameter("@Rating", SqlDbType.SmallInt)
        params(30).Direction = ParameterDirection.Input
        params(30).Value = Rating
        params(31) = New SqlParameter("@SecondaryEmail", SqlDbType.VarChar, 150)
        params(31).Direction = ParameterDirection.Input
        params(31).Value = SecondaryEmail
        ' No size is given for these two NVarChar parameters, so SqlClient derives it from each
        ' value.
        params(32) = New SqlParameter("@LegalEntityName", SqlDbType.NVarChar)
        params(32).Direction = ParameterDirection.Input
        params(32).Value = LegalEntityName
        params(33) = New SqlParameter("@Address2", SqlDbType.NVarChar)
        params(33).Direction = ParameterDirection.Input
        params(33).Value = Address2
        ' ExecuteScalar is used, but its return value is discarded.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_Update", params)

        Return 0
    End Function

    ''' <summary>
    ''' Runs Supplier_Delete for one id. Nothing is returned, and exceptions from the command are
    ''' not caught.
    ''' </summary>
    Public Shared Sub DeleteSupplier(ByVal SupplierID As Integer)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_Delete", params)
    End Sub

    ''' <summary>
    ''' Inserts a supplier through Supplier_Insert and hands back the new id and row version through
    ''' the ByRef arguments SupplierID and UpdateVer. Both are sent as InputOutput, so the procedure
    ''' receives whatever the caller passes in and may overwrite it. The function result is always
    ''' 0. The parameter order differs from UpdateSupplier: SupplierID sits at index 22 here but at
    ''' 0 there, and the procedures match the parameters by name.
    ''' </summary>
    Public Shared Function InsertSupplier(ByVal AccountingID As String, ByVal SupplierTypeID As Integer, ByVal IsIndividual As Boolean, ByVal Name As String, ByVal LastName As String, ByVal FirstName As String, ByVal Address As String, ByVal Suburb As String, ByVal State As Integer, ByVal Country As Integer, ByVal PostCode As String, ByVal SMSMobile As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal WWW As String, ByVal VolumeDiscount As Decimal, ByVal LastSync As Date, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByVal AlwaysAvailable As Boolean, ByRef SupplierID As Integer, ByVal ABN As String, ByVal ACN As String, ByVal AccountName As String, ByVal BSB As String, ByVal AccountNo As String, ByVal SecondMobile As String, ByVal SupTags As String, ByVal Rating As Decimal, ByVal SecondaryEmail As String, ByVal LegalEntityName As String, Optional ByVal Address2 As String = "") As Integer
        Dim params(33) As SqlParameter
        params(0) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 50)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccountingID
        params(1) = New SqlParameter("@SupplierTypeID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierTypeID
        params(2) = New SqlParameter("@IsIndividual", SqlDbType.Bit, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = IsIndividual
        params(3) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Name
        params(4) = New SqlParameter("@LastName", SqlDbType.NVarChar, 255)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = LastName
        params(5) = New SqlParameter("@FirstName", SqlDbType.NVarChar, 255)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = FirstName
        params(6) = New SqlParameter("@Address", SqlDbType.NVarChar, 255)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Address
        params(7) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Suburb
        params(8) = New SqlParameter("@State", SqlDbType.Int, 0)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = State
        params(9) = New SqlParameter("@Country", SqlDbType.Int, 0)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = Country
        params(10) = New SqlParameter("@PostCode", SqlDbType.VarChar, 20)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = PostCode
        params(11) = New SqlParameter("@SMSMobile", SqlDbType.VarChar, 40)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = SMSMobile
        params(12) = New SqlParameter("@Phone", SqlDbType.NVarChar, 40)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = Phone
        params(13) = New SqlParameter("@Fax", SqlDbType.Char, 20)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = Fax
        params(14) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = Email
        params(15) = New SqlParameter("@WWW", SqlDbType.NVarChar, 150)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = WWW
        params(16) = New SqlParameter("@VolumeDiscount", SqlDbType.Decimal, 0)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = VolumeDiscount
        params(17) = New SqlParameter("@LastSync", SqlDbType.DateTime, 0)
        params(17).Direction = ParameterDirection.Input
        ' Same rule as in UpdateSupplier: a date in year 1900 or earlier, including Date.MinValue,
        ' is sent as NULL.
        If LastSync.Year > 1900 Then
            params(17).Value = LastSync
        Else
            params(17).Value = Convert.DBNull
        End If
        params(18) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(18).Direction = ParameterDirection.Input
        If LastUpdated.Year > 1900 Then
            params(18).Value = LastUpdated
        Else
            params(18).Value = Convert.DBNull
        End If
        params(19) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(19).Direction = ParameterDirection.Input
        params(19).Value = UpdatedBy
        params(20) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure return the row version of the new row in this parameter,
        ' and the value is copied back after the call.
        params(20).Direction = ParameterDirection.InputOutput
        params(20).Value = UpdateVer
        params(21) = New SqlParameter("@AlwaysAvailable", SqlDbType.Bit, 0)
        params(21).Direction = ParameterDirection.Input
        params(21).Value = AlwaysAvailable
        params(22) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        ' Carries the generated id back out in the same way as @UpdateVer.
        params(22).Direction = ParameterDirection.InputOutput
        params(22).Value = SupplierID
        params(23) = New SqlParameter("@ABN", SqlDbType.VarChar, 50)
        params(23).Direction = ParameterDirection.Input
        params(23).Value = ABN
        params(24) = New SqlParameter("@ACN", SqlDbType.VarChar, 50)
        params(24).Direction = ParameterDirection.Input
        params(24).Value = ACN
        params(25) = New SqlParameter("@AccountName", SqlDbType.VarChar, 200)
        params(25).Direction = ParameterDirection.Input
        params(25).Value = AccountName
        params(26) = New SqlParameter("@BSB", SqlDbType.VarChar, 10)
        params(26).Direction = ParameterDirection.Input
        params(26).Value = BSB
        params(27) = New SqlParameter("@AccountNo", SqlDbType.VarChar, 20)
        params(27).Direction = ParameterDirection.Input
        params(27).Value = AccountNo
        params(28) = New SqlParameter("@SecondMobile", SqlDbType.VarChar, 40)
        params(28).Direction = ParameterDirection.Input
        params(28).Value = SecondMobile
        params(29) = New SqlParameter("@SupTags", SqlDbType.VarChar, 255)
        params(29).Direction = ParameterDirection.Input
        params(29).Value = SupTags
        params(30) = New SqlParameter("@Rating", SqlDbType.SmallInt)
        params(30).Direction = ParameterDirection.Input
        params(30).Value = Rating
        params(31) = New SqlParameter("@SecondaryEmail", SqlDbType.VarChar, 150)
        params(31).Direction = ParameterDirection.Input
        params(31).Value = SecondaryEmail
        params(32) = New SqlParameter("@LegalEntityName", SqlDbType.NVarChar)
        params(32).Direction = ParameterDirection.Input
        params(32).Value = LegalEntityName
        params(33) = New SqlParameter("@Address2", SqlDbType.NVarChar)
        params(33).Direction = ParameterDirection.Input
        params(33).Value = Address2
        ' The scalar result is discarded, and the outputs are read from the parameter objects
        ' instead.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_Insert", params)

        ' Output values are only present after the command has run, so these two reads must follow
        ' ExecuteScalar. Each assigns the Object value to the typed ByRef argument through
        ' implicit conversion.
        UpdateVer = params(20).Value
        SupplierID = params(22).Value

        Return 0
    End Function

    ''' <summary>
    ''' Each tracking setter follows the same pattern: store the value, then add the property name
    ''' to fieldsHasbeenSet if it is not already there. Repeated assignments therefore leave one
    ''' entry, and assigning the value already held still records the name.
    ''' </summary>
    Public Property Rating() As Decimal
        Get
            Return m_Rating
        End Get
        Set(value As Decimal)
            m_Rating = value
            ' Contains is a linear scan, which stays small because the list can hold at most one
            ' entry per tracking property.
            If Not (fieldsHasbeenSet.Contains("Rating")) Then
                fieldsHasbeenSet.Add("Rating")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Not tracked: assigning SupplierID does not add an entry to UpdatedFields.
    ''' </summary>
    Public Property SupplierID() As Integer
        Get
            Return m_SupplierID
        End Get
        Set(value As Integer)
            m_SupplierID = value
        End Set
    End Property
    Public Property SupTags() As String
        Get
            Return m_SupTags
        End Get
        Set(value As String)
            m_SupTags = value
            If Not (fieldsHasbeenSet.Contains("SupTags")) Then
                fieldsHasbeenSet.Add("SupTags")
            End If
        End Set
    End Property
    Public Property AccountName() As String
        Get
            Return m_AccountName
        End Get
        Set(value As String)
            m_AccountName = value
            If Not (fieldsHasbeenSet.Contains("AccountName")) Then
                fieldsHasbeenSet.Add("AccountName")
            End If
        End Set
    End Property
    Public Property BSB() As String
        Get
            Return m_BSB
        End Get
        Set(value As String)
            m_BSB = value
            If Not (fieldsHasbeenSet.Contains("BSB")) Then
                fieldsHasbeenSet.Add("BSB")
            End If
        End Set
    End Property
    Public Property AccountNo() As String
        Get
            Return m_AccountNo
        End Get
        Set(value As String)
            m_AccountNo = value
            If Not (fieldsHasbeenSet.Contains("AccountNo")) Then
                fieldsHasbeenSet.Add("AccountNo")
            End If
        End Set
    End Property

    Public Property ABN() As String
        Get
            Return m_ABN
        End Get
        Set(value As String)
            m_ABN = value
            If Not (fieldsHasbeenSet.Contains("ABN")) Then
                fieldsHasbeenSet.Add("ABN")
            End If
        End Set
    End Property
    Public Property ACN() As String
        Get
            Return m_ACN
        End Get
        Set(value As String)
            m_ACN = value
            If Not (fieldsHasbeenSet.Contains("ACN")) Then
                fieldsHasbeenSet.Add("ACN")
            End If
        End Set
    End Property
    Public Property AccountingID() As String
        Get
            Return m_AccountingID
        End Get
        Set(value As String)
            m_AccountingID = value
            If Not (fieldsHasbeenSet.Contains("AccountingID")) Then
                fieldsHasbeenSet.Add("AccountingID")
            End If
        End Set
    End Property
    Public Property SupplierTypeID() As Integer
        Get
            Return m_SupplierTypeID
        End Get
        Set(value As Integer)
            m_SupplierTypeID = value
            If Not (fieldsHasbeenSet.Contains("SupplierTypeID")) Then
                fieldsHasbeenSet.Add("SupplierTypeID")
            End If
        End Set
    End Property
    Public Property IsIndividual() As Boolean
        Get
            Return m_IsIndividual
        End Get
        Set(value As Boolean)
            m_IsIndividual = value
            If Not (fieldsHasbeenSet.Contains("IsIndividual")) Then
                fieldsHasbeenSet.Add("IsIndividual")
            End If
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            m_Name = value
            If Not (fieldsHasbeenSet.Contains("Name")) Then
                fieldsHasbeenSet.Add("Name")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Declared beside its property, not with the m_ fields. It is set by neither the parameterless
    ''' nor the full-field constructor, so it stays Nothing until the DataRow constructor or this
    ''' setter assigns it.
    ''' </summary>
    Private _LegalEntityName As String
    Public Property LegalEntityName() As String
        Get
            Return _LegalEntityName
        End Get
        Set(value As String)
            _LegalEntityName = value
            If Not (fieldsHasbeenSet.Contains("LegalEntityName")) Then
                fieldsHasbeenSet.Add("LegalEntityName")
            End If
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(value As String)
            m_LastName = value
            If Not (fieldsHasbeenSet.Contains("LastName")) Then
                fieldsHasbeenSet.Add("LastName")
            End If
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(value As String)
            m_FirstName = value
            If Not (fieldsHasbeenSet.Contains("FirstName")) Then
                fieldsHasbeenSet.Add("FirstName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like _LegalEntityName, only the DataRow constructor and this setter ever give it a value.
    ''' </summary>
    Private _Address2 As String
    Public Property Address2() As String
        Get
            Return _Address2
        End Get
        Set(value As String)
            _Address2 = value
            If Not (fieldsHasbeenSet.Contains("Address2")) Then
                fieldsHasbeenSet.Add("Address2")
            End If
        End Set
    End Property

    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(value As String)
            m_Address = value
            If Not (fieldsHasbeenSet.Contains("Address")) Then
                fieldsHasbeenSet.Add("Address")
            End If
        End Set
    End Property
    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(value As String)
            m_Suburb = value
            If Not (fieldsHasbeenSet.Contains("Suburb")) Then
                fieldsHasbeenSet.Add("Suburb")
            End If
        End Set
    End Property
    ''' <summary>
    ''' State and Country hold integer codes rather than text, and both start at 0 when no value is
    ''' loaded.
    ''' </summary>
    Public Property State() As Integer
        Get
            Return m_State
        End Get
        Set(value As Integer)
            m_State = value
            If Not (fieldsHasbeenSet.Contains("State")) Then
                fieldsHasbeenSet.Add("State")
            End If
        End Set
    End Property
    Public Property Country() As Integer
        Get
            Return m_Country
        End Get
        Set(value As Integer)
            m_Country = value
            If Not (fieldsHasbeenSet.Contains("Country")) Then
                fieldsHasbeenSet.Add("Country")
            End If
        End Set
    End Property
    Public Property PostCode() As String
        Get
            Return m_PostCode
        End Get
        Set(value As String)
            m_PostCode = value
            If Not (fieldsHasbeenSet.Contains("PostCode")) Then
                fieldsHasbeenSet.Add("PostCode")
            End If
        End Set
    End Property
    Public Property SMSMobile() As String
        Get
            Return m_SMSMobile
        End Get
        Set(value As String)
            m_SMSMobile = value
            If Not (fieldsHasbeenSet.Contains("SMSMobile")) Then
                fieldsHasbeenSet.Add("SMSMobile")
            End If
        End Set
    End Property
    Public Property SecondMobile() As String
        Get
            Return m_SecondMobile
        End Get
        Set(value As String)
            m_SecondMobile = value
            If Not (fieldsHasbeenSet.Contains("SecondMobile")) Then
                fieldsHasbeenSet.Add("SecondMobile")
            End If
        End Set
    End Property
    Public Property Phone() As String
        Get
            Return m_Phone
        End Get
        Set(value As String)
            m_Phone = value
            If Not (fieldsHasbeenSet.Contains("Phone")) Then
                fieldsHasbeenSet.Add("Phone")
            End If
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return m_Fax
        End Get
        Set(value As String)
            m_Fax = value
            If Not (fieldsHasbeenSet.Contains("Fax")) Then
                fieldsHasbeenSet.Add("Fax")
            End If
        End Set
    End Property
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(value As String)
            m_Email = value
            If Not (fieldsHasbeenSet.Contains("Email")) Then
                fieldsHasbeenSet.Add("Email")
            End If
        End Set
    End Property
    Public Property WWW() As String
        Get
            Return m_WWW
        End Get
        Set(value As String)
            m_WWW = value
            If Not (fieldsHasbeenSet.Contains("WWW")) Then
                fieldsHasbeenSet.Add("WWW")
            End If
        End Set
    End Property
    Public Property VolumeDiscount() As Decimal
        Get
            Return m_VolumeDiscount
        End Get
        Set(value As Decimal)
            m_VolumeDiscount = value
            If Not (fieldsHasbeenSet.Contains("VolumeDiscount")) Then
                fieldsHasbeenSet.Add("VolumeDiscount")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setters for LastSync, LastUpdated, UpdatedBy and UpdateVer, like the one for SupplierID,
    ''' do not record their names, so UpdatedFields never lists these properties.
    ''' </summary>
    Public Property LastSync() As Date
        Get
            Return m_LastSync
        End Get
        Set(value As Date)
            m_LastSync = value
        End Set
    End Property
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(value As Date)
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
    ''' <summary>
    ''' Get and Set hand over the array reference itself, so changing the bytes through either side
    ''' changes this object's stored row version.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(value As Byte())
            m_UpdateVer = value
        End Set
    End Property
    ''' <summary>
    ''' Tracked like the contact fields, although the DataRow constructor keeps False when the
    ''' column is NULL.
    ''' </summary>
    Public Property AlwaysAvailable() As Boolean
        Get
            Return m_AlwaysAvailable
        End Get
        Set(value As Boolean)
            m_AlwaysAvailable = value
            If Not (fieldsHasbeenSet.Contains("AlwaysAvailable")) Then
                fieldsHasbeenSet.Add("AlwaysAvailable")
            End If
        End Set
    End Property

    Public Property SecondaryEmail() As String
        Get
            Return m_SecondaryEmail
        End Get
        Set(value As String)
            m_SecondaryEmail = value
            If Not (fieldsHasbeenSet.Contains("SecondaryEmail")) Then
                fieldsHasbeenSet.Add("SecondaryEmail")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing fields for the column-backed properties. The constructors assign them directly,
    ''' bypassing change tracking.
    ''' </summary>
    Private m_SupplierID As Integer
    Private m_AccountingID As String
    Private m_SupplierTypeID As Integer
    Private m_IsIndividual As Boolean
    Private m_Name As String
    Private m_LastName As String
    Private m_FirstName As String
    Private m_Address As String
    Private m_Suburb As String
    Private m_State As Integer
    Private m_Country As Integer
    Private m_PostCode As String
    Private m_SMSMobile As String
    Private m_Phone As String
    Private m_Fax As String
    Private m_Email As String
    Private m_WWW As String
    Private m_VolumeDiscount As Decimal
    ''' <summary>
    ''' Date.MinValue here means no date, and InsertSupplier and UpdateSupplier turn it into NULL.
    ''' </summary>
    Private m_LastSync As Date
    Private m_LastUpdated As Date
    Private m_UpdatedBy As Integer
    ''' <summary>
    ''' Row version bytes as last read from a row. Nothing for an object built only by the
    ''' parameterless constructor.
    ''' </summary>
    Private m_UpdateVer() As Byte
    Private m_AlwaysAvailable As Boolean
    Private m_ABN As String
    Private m_ACN As String
    Private m_AccountName As String
    Private m_BSB As String
    Private m_AccountNo As String
    Private m_SecondMobile As String
    Private m_SupTags As String
    ''' <summary>
    ''' Stored as Decimal here, although the insert and update methods send it to the database as a
    ''' SmallInt.
    ''' </summary>
    Private m_Rating As Decimal
    Private m_SecondaryEmail As String
End Class
End Namespace
