' Maps one portfolio row between SQL Server and a plain in-memory object, and wraps the stored
' procedures that read, list, insert, update and delete such rows. Reads come back as DataSets
' through SqlHelper and become objects through the DataRow constructor, the one place that handles
' NULL columns. Writes go the other way: the shared Insert and Update methods take every value as
' an argument, turn zero IDs and unset dates into NULL parameters, and run the procedure. Insert
' hands back the new key and row version through ByRef arguments, so a caller can keep them on an
' instance for later Update calls and for AllowUsers, which looks up linked user IDs by the
' instance's key.
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.Data

Imports Braletix.Library.Errors

Namespace DAL

''' <summary>
''' Instances only hold data: no instance member writes to the database, so changing a property has
''' no effect until the values are passed to UpdateOperatorPortfolio. The field defaults (0, empty
''' string, DateTime.MinValue, Nothing, False) stand for "not set" and line up with the NULL mapping
''' in the write methods.
''' </summary>
Public Class OperatorPortfolio

    ''' <summary>
    ''' Key of the row; it stays 0 on a new instance until set, for example from the ByRef output of
    ''' InsertOperatorPortfolio. AllowUsers queries by this value, so on an unsaved instance it
    ''' looks up key 0.
    ''' </summary>
    Private m_OperatorPortfolioID As Int64 = 0
    Private m_SupplierContactID As Int32 = 0
    Private m_CustomerId As Int32 = 0
    Private m_SupplierID As Int32 = 0
    Private m_SupplierMachineId As Int64 = 0
    Private m_PortfolioTypeID As Int64 = 0
    Private m_Name As String = ""
    Private m_Identifier As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' DateTime.MinValue (year 1) marks an absent date. The DataRow constructor leaves it in place
    ''' when the column is NULL, and UpdateOperatorPortfolio sends NULL for any year not above 1900.
    ''' </summary>
    Private m_ExpiryDate As DateTime = DateTime.MinValue
    Private m_SMSExpiryReminder As Boolean = False
    Private m_BookingReminder As Boolean = False
    Private m_GeneralNotes As String = ""
    Private m_AddedBy As Int32 = 0
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Raw row-version bytes, taken from the UpdateVer column or returned by the insert; Nothing
    ''' until one of those fills it.
    ''' </summary>
    Private m_UpdateVer As Byte() = Nothing
    ''' <summary>
    ''' Follows the same MinValue-means-absent convention as the expiry date.
    ''' </summary>
    Private m_Obtained As DateTime = DateTime.MinValue
    ''' <summary>
    ''' These flags have no initializer and start as False, the same value the DataRow constructor
    ''' sets when the column is NULL.
    ''' </summary>
    Private m_isPrivate As Boolean
    Private mIsArchive As Boolean
    Private misPublic As Boolean
    Private misHide As Boolean
    ''' <summary>
    ''' Broker text fields start empty; the DataRow constructor fills them through ToString, so any
    ''' non-NULL column type ends up as text.
    ''' </summary>
    Private mBrokerCompanyName As String = ""
    Private mBrokerName As String = ""
    Private mBrokerEmail As String = ""
    Private mBrokerPhone As String = ""
    Private m_BrokerId As Int64 = 0
    Private m_PortfolioTags As String = ""

    ''' <summary>
    ''' Returns the user IDs linked to this portfolio in OperatorPortfolioUser, using an inline
    ''' parameterised query rather than a stored procedure. No matching rows gives an empty list.
    ''' There is no Try block, so connection or query errors reach the caller without being logged,
    ''' unlike in the shared methods.
    ''' </summary>
    Public Function AllowUsers() As List(Of Long)
        Dim UserSSL As New List(Of Long)
        Dim parameters(0) As SqlParameter
        ' The key travels as a typed BigInt parameter, so its value is never spliced into the SQL
        ' text.
        parameters(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt, 8)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = OperatorPortfolioID
        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select userid from OperatorPortfolioUser where OperatorPortfolioID=@OperatorPortfolioID", parameters)
        For Each row As DataRow In data.Tables(0).Rows
            ' DataTable column lookup falls back to a case-insensitive match, so "UserID" finds
            ' the selected "userid" column; each value is converted to Long as it is added.
            UserSSL.Add(row.Item("UserID"))
        Next

        Return UserSSL
    End Function

    ''' <summary>
    ''' Leaves every field at its declared default: IDs 0, strings empty, dates MinValue, flags
    ''' False and UpdateVer Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its field with no checks and no NULL mapping. Several ID arguments
    ''' are Int64 while their fields are Int32, so the assignment converts them and a value outside
    ''' the Int32 range raises an OverflowException.
    ''' </summary>
    Public Sub New(OperatorPortfolioID As Int64, SupplierContactID As Int64, PortfolioTypeID As Int64, Name As String, Identifier As String, Description As String, ExpiryDate As DateTime, SMSExpiryReminder As Boolean, BookingReminder As Boolean, GeneralNotes As String, AddedBy As Int32, LastUpdated As DateTime, UpdatedBy As Int32, UpdateVer As Byte(), Obtained As DateTime, SupplierID As Int64, SupplierMachineId As Int64, isPrivate As Boolean, isArchive As Boolean, brokerName As String, BrokerEmail As String, BrokerPhone As String, BrokerCompanyName As String, PortfolioTags As String, BrokerId As Int64, isPublic As Boolean, isHide As Boolean, CustomerId As Int64)
        MyBase.New()
        Me.m_BrokerId = BrokerId
        Me.m_OperatorPortfolioID = OperatorPortfolioID
        Me.m_SupplierContactID = SupplierContactID
        Me.m_CustomerId = CustomerId
        Me.m_PortfolioTypeID = PortfolioTypeID
        Me.m_Name = Name
        Me.m_Identifier = Identifier
        Me.m_Description = Description
        Me.m_ExpiryDate = ExpiryDate
        Me.m_SMSExpiryReminder = SMSExpiryReminder
        Me.m_BookingReminder = BookingReminder
        Me.m_GeneralNotes = GeneralNotes
        Me.m_AddedBy = AddedBy
        Me.m_LastUpdated = LastUpdated
        Me.m_UpdatedBy = UpdatedBy
        Me.m_UpdateVer = UpdateVer
        Me.m_Obtained = Obtained
        Me.m_SupplierID = SupplierID
        Me.m_SupplierMachineId = SupplierMachineId
        Me.m_isPrivate = isPrivate
        Me.mIsArchive = isArchive

        Me.mBrokerCompanyName = BrokerCompanyName
        Me.mBrokerName = brokerName
        Me.mBrokerPhone = BrokerPhone
        Me.mBrokerEmail = BrokerEmail

        Me.m_PortfolioTags = PortfolioTags
        Me.misPublic = isPublic
        Me.misHide = isHide
    End Sub

    ''' <summary>
    ''' Builds an instance from one row of a table with the portfolio columns. Every column except
    ''' isHide and CustomerId must exist, because indexing a missing column name throws. Columns
    ''' read without a DBNull test (OperatorPortfolioID, PortfolioTypeID, Name, both reminder flags,
    ''' AddedBy, LastUpdated, UpdatedBy, UpdateVer) must also be non-NULL, or the conversion to the
    ''' field type throws; every other column falls back to the field default when NULL.
    ''' </summary>
    Public Sub New(Data As DataRow)
        MyBase.New()
        Me.m_OperatorPortfolioID = Data("OperatorPortfolioID")
        ' The explicit reset to 0 means a NULL BrokerId reads back as 0, which
        ' UpdateOperatorPortfolio then sends as NULL again, so the column round-trips unchanged.
        Me.m_BrokerId = 0
        If Not (TypeOf Data("BrokerId") Is System.DBNull) Then
            Me.m_BrokerId = Data("BrokerId")
        End If

        ' SupplierContactID and SupplierID have no explicit reset; when the column is NULL they
        ' keep the field initializer value of 0.
        If Not (TypeOf Data("SupplierContactID") Is System.DBNull) Then
            Me.m_SupplierContactID = Data("SupplierContactID")
        End If
        If Not (TypeOf Data("SupplierID") Is System.DBNull) Then
            Me.m_SupplierID = Data("SupplierID")
        End If
        Me.m_PortfolioTypeID = Data("PortfolioTypeID")
        Me.m_Name = Data("Name")
        If Not (TypeOf Data("Identifier") Is System.DBNull) Then
            Me.m_Identifier = Data("Identifier")
        End If
        If Not (TypeOf Data("Description") Is System.DBNull) Then
            Me.m_Description = Data("Description")
        End If
        ' Example: a NULL expiry keeps MinValue here; year 1 is not above 1900, so
        ' UpdateOperatorPortfolio writes NULL back rather than an out-of-range date.
        If Not (TypeOf Data("ExpiryDate") Is System.DBNull) Then
            Me.m_ExpiryDate = Data("ExpiryDate")
        End If
        Me.m_SMSExpiryReminder = Data("SMSExpiryReminder")
        Me.m_BookingReminder = Data("BookingReminder")
        If Not (TypeOf Data("GeneralNotes") Is System.DBNull) Then
            Me.m_GeneralNotes = Data("GeneralNotes")
        End If
        Me.m_AddedBy = Data("AddedBy")
        Me.m_LastUpdated = Data("LastUpdated")
        Me.m_UpdatedBy = Data("UpdatedBy")
        ' UpdateVer has no NULL test, so a NULL here would fail the conversion to Byte().
        Me.m_UpdateVer = Data("UpdateVer")
        If Not (TypeOf Data("Obtained") Is System.DBNull) Then
            Me.m_Obtained = Data("Obtained")
        End If
        Me.m_SupplierMachineId = 0
        If Not (TypeOf Data("SupplierMachineId") Is System.DBNull) Then
            Me.m_SupplierMachineId = Data("SupplierMachineId")
        End If

        Me.m_isPrivate = False
        If Not (TypeOf Data("isPrivate") Is System.DBNull) Then
            Me.m_isPrivate = Data("isPrivate")
        End If
        Me.mIsArchive = False
        If Not (TypeOf Data("isArchive") Is System.DBNull) Then
            Me.mIsArchive = Data("isArchive")
        End If
        ' These columns are tested with DBNull.Value.Equals instead of TypeOf; both detect NULL
        ' the same way, and ToString stores any non-NULL value as text.
        Me.mBrokerCompanyName = ""
        If Not (DBNull.Value.Equals(Data("BrokerCompanyName"))) Then
            Me.mBrokerCompanyName = Data("BrokerCompanyName").ToString
        End If
        Me.mBrokerName = ""
        If Not (DBNull.Value.Equals(Data("BrokerName"))) Then
            Me.mBrokerName = Data("BrokerName").ToString
        End If
        Me.mBrokerEmail = ""
        If Not (DBNull.Value.Equals(Data("BrokerEmail"))) Then
            Me.mBrokerEmail = Data("BrokerEmail").ToString
        End If
        Me.mBrokerPhone = ""
        If Not (DBNull.Value.Equals(Data("BrokerPhone"))) Then
            Me.mBrokerPhone = Data("BrokerPhone").ToString
        End If

        Me.m_PortfolioTags = ""
        If Not (DBNull.Value.Equals(Data("PortfolioTags"))) Then
            Me.m_PortfolioTags = Data("PortfolioTags").ToString
        End If

        Me.misPublic = False
        If Not (TypeOf Data("isPublic") Is System.DBNull) Then
            Me.misPublic = Data("isPublic")
        End If
        Me.misHide = False
        ' isHide and CustomerId are read only when the table has those columns, so rows from
        ' result sets without them still load, as False and 0.
        If Data.Table.Columns.Contains("isHide") Then
            If Not (TypeOf Data("isHide") Is System.DBNull) Then
                Me.misHide = Data("isHide")
            End If
        End If

        Me.m_CustomerId = 0
        If Data.Table.Columns.Contains("CustomerId") Then
            If Not (TypeOf Data("CustomerId") Is System.DBNull) Then
                Me.m_CustomerId = Data("CustomerId")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from the select-all procedure. On any error it logs and returns
    ''' Nothing, so callers must test for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllOperatorPortfolio() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs the same procedure as SelectAllOperatorPortfolio and turns each row of the first table
    ''' into an instance through the DataRow constructor. No rows gives an empty list; a failed
    ''' query, or a row that fails to convert, is logged and yields Nothing instead of a partial
    ''' list.
    ''' </summary>
    Public Shared Function SelectAllAsListOperatorPortfolio() As List(Of OperatorPortfolio)
        Dim Result As New List(Of OperatorPortfolio)
        Try
            Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_SelectAll", Nothing)
            For Each row As DataRow In data.Tables(0).Rows
                Result.Add(New OperatorPortfolio(row))
            Next
            Return Result
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads one portfolio by key. Returns Nothing when the DataSet is missing, holds no table or
    ''' holds no rows, and also when the query or the conversion throws (after logging), so Nothing
    ''' does not tell the caller which case occurred. Only the first row is used if more come back.
    ''' </summary>
    Public Shared Function SelectOperatorPortfolio(ByVal OperatorPortfolioID As Int64) As OperatorPortfolio
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt, 8)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = OperatorPortfolioID
        Try
            Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_Select", parameters)
            If data Is Nothing Then Return Nothing
            If data.Tables.Count < 1 Then Return Nothing
            If data.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New OperatorPortfolio(data.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends every column to OperatorPortfolio_Update. Dates arrive as plain DateTime, so "unset"
    ''' is detected by year: 1900 or earlier becomes NULL. IDs of 0 or less become NULL for
    ''' SupplierContactID, SupplierID, SupplierMachineId, BrokerId and CustomerId, while
    ''' PortfolioTypeID, AddedBy and UpdatedBy are sent as given. Returns 0 on success; errors are
    ''' logged and rethrown, so the caller still sees the exception.
    ''' </summary>
    Public Shared Function UpdateOperatorPortfolio(OperatorPortfolioID As Int64, SupplierContactID As Int32, PortfolioTypeID As Int32, Name As String, Identifier As String, Description As String, ExpiryDate As DateTime, SMSExpiryReminder As Boolean, BookingReminder As Boolean, GeneralNotes As String, AddedBy As Int32, LastUpdated As DateTime, UpdatedBy As Int32, UpdateVer As Byte(), Obtained As DateTime, SupplierID As Int32, SupplierMachineId As Int64, isPrivate As Boolean, IsArchive As Boolean, BrokerCompanyName As String, BrokerName As String, BrokerEmail As String, BrokerPhone As String, Labels As String, BrokerId As Int64, isPublic As Boolean, isHide As Boolean, CustomerId As Int32) As Int32
        ' Holds 28 parameters (indexes 0 to 27), each filled below; SQL Server binds
        ' stored-procedure parameters by name, so the order of the slots does not matter.
        Dim parameters(27) As SqlParameter
        parameters(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt, 8)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = OperatorPortfolioID

        parameters(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        parameters(1).Direction = ParameterDirection.Input
        ' Example: an unset ID of 0 becomes DBNull here, so the column is cleared rather than
        ' pointed at ID 0.
        If SupplierContactID > 0 Then
            parameters(1).Value = SupplierContactID
        Else
            parameters(1).Value = System.DBNull.Value
        End If

        parameters(2) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int, 4)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = PortfolioTypeID

        parameters(3) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Name

        ' Declared length 30: a longer string is cut to 30 characters when sent, so the database
        ' never sees the excess text.
        parameters(4) = New SqlParameter("@Identifier", SqlDbType.NVarChar, 30)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = Identifier

        parameters(5) = New SqlParameter("@Description", SqlDbType.NVarChar, 1024)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = Description

        parameters(6) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        parameters(6).Direction = ParameterDirection.Input
        ' DateTime.MinValue has year 1, so a date never loaded from the database goes out as NULL;
        ' dates from 1901 onward are sent as they are, and any date in 1900 or earlier is also
        ' treated as unset.
        If ExpiryDate.Year > 1900 Then
            parameters(6).Value = ExpiryDate
        Else
            parameters(6).Value = System.DBNull.Value
        End If

        parameters(7) = New SqlParameter("@SMSExpiryReminder", SqlDbType.Bit, 1)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = SMSExpiryReminder

        parameters(8) = New SqlParameter("@BookingReminder", SqlDbType.Bit, 1)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = BookingReminder

        parameters(9) = New SqlParameter("@GeneralNotes", SqlDbType.NVarChar, 1024)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = GeneralNotes

        parameters(10) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        parameters(10).Direction = ParameterDirection.Input
        parameters(10).Value = AddedBy

        parameters(11) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parameters(11).Direction = ParameterDirection.Input
        parameters(11).Value = LastUpdated

        parameters(12) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameters(12).Direction = ParameterDirection.Input
        parameters(12).Value = UpdatedBy

        ' The caller's last-read row version is sent as input only, so unlike Insert this method
        ' returns no row version.
        parameters(13) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameters(13).Direction = ParameterDirection.Input
        parameters(13).Value = UpdateVer

        parameters(14) = New SqlParameter("@Obtained", SqlDbType.DateTime, 8)
        parameters(14).Direction = ParameterDirection.Input
        If Obtained.Year > 1900 Then
            parameters(14).Value = Obtained
        Else
            parameters(14).Value = System.DBNull.Value
        End If

        parameters(15) = New SqlParameter("@SupplierID", SqlDbType.Int)
        parameters(15).Direction = ParameterDirection.Input
        If SupplierID > 0 Then
            parameters(15).Value = SupplierID
        Else
            parameters(15).Value = System.DBNull.Value
        End If
        parameters(16) = New SqlParameter("@SupplierMachineId", SqlDbType.BigInt, 8)
        parameters(16).Direction = ParameterDirection.Input
        If SupplierMachineId > 0 Then
            parameters(16).Value = SupplierMachineId
        Else
            parameters(16).Value = System.DBNull.Value
        End If
        parameters(17) = New SqlParameter("@isPrivate", SqlDbType.Bit)
        parameters(17).Direction = ParameterDirection.Input
        parameters(17).Value = isPrivate
        parameters(18) = New SqlParameter("@isArchive", SqlDbType.Bit)
        parameters(18).Direction = ParameterDirection.Input
        parameters(18).Value = IsArchive

        ' The broker and tag strings are created without a Size, so each parameter takes its
        ' length from the value being sent.
        parameters(19) = New SqlParameter("@BrokerName", SqlDbType.NVarChar)
        parameters(19).Direction = ParameterDirection.Input
        parameters(19).Value = BrokerName

        parameters(20) = New SqlParameter("@BrokerEmail", SqlDbType.VarChar)
        parameters(20).Direction = ParameterDirection.Input
        parameters(20).Value = BrokerEmail

        parameters(21) = New SqlParameter("@BrokerPhone", SqlDbType.VarChar)
        parameters(21).Direction = ParameterDirection.Input
        parameters(21).Value = BrokerPhone

        parameters(22) = New SqlParameter("@BrokerCompanyName", SqlDbType.VarChar)
        parameters(22).Direction = ParameterDirection.Input
        parameters(22).Value = BrokerCompanyName

        parameters(23) = New SqlParameter("@PortfolioTags", SqlDbType.VarChar)
        parameters(23).Direction = ParameterDirection.Input
        ' The Labels argument goes out under the @PortfolioTags name.
        parameters(23).Value = Labels
        parameters(24) = New SqlParameter("@BrokerId", SqlDbType.BigInt)
        parameters(24).Direction = ParameterDirection.Input
        If BrokerId > 0 Then
            parameters(24).Value = BrokerId
        Else
            parameters(24).Value = System.DBNull.Value
        End If

        parameters(25) = New SqlParameter("@isPublic", SqlDbType.Bit)
        parameters(25).Direction = ParameterDirection.Input
        parameters(25).Value = isPublic

        parameters(26) = New SqlParameter("@isHide", SqlDbType.Bit)
        parameters(26).Direction = ParameterDirection.Input
        parameters(26).Value = isHide

        parameters(27) = New SqlParameter("@CustomerId", SqlDbType.Int)
        parameters(27).Direction = ParameterDirection.Input
        If CustomerId > 0 Then
            parameters(27).Value = CustomerId
        Else
            parameters(27).Value = System.DBNull.Value
        End If

        ' The procedure runs through ExecuteScalar and its result is discarded; only success or an
        ' exception matters here.
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_Update", parameters)
        Catch ex As Exception
            LogError.Write(ex)
            Throw ex
        End Try
        ' 0 is the only value returned; failure shows up only as the rethrown exception.
        Return 0
    End Function

    ''' <summary>
    ''' Deletes by key. Returns 0 when the procedure runs without error, and -1 when it throws,
    ''' after logging. The exception is not rethrown, so callers must check the return value; a key
    ''' that matches no row still returns 0 unless the procedure raises an error.
    ''' </summary>
    Public Shared Function DeleteOperatorPortfolio(OperatorPortfolioID As Int64) As Int32
        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt, 8)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = OperatorPortfolioID
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_Delete", parameters)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Inserts a new row and passes back two outputs by reference: the new key in
    ''' OperatorPortfolioID and the row version in UpdateVer. Dates are Nullable here, so Nothing
    ''' means NULL and no 1900 year test applies; IDs of 0 or less still become NULL, as in Update.
    ''' Errors are logged and rethrown, and 0 is returned only on success.
    ''' </summary>
    Public Shared Function InsertOperatorPortfolio(SupplierContactID As Int32, PortfolioTypeID As Int32, Name As String, Identifier As String, Description As String, ExpiryDate As Nullable(Of DateTime), SMSExpiryReminder As Boolean, BookingReminder As Boolean, GeneralNotes As String, AddedBy As Int32, LastUpdated As DateTime, UpdatedBy As Int32, ByRef UpdateVer As Byte(), Obtained As Nullable(Of DateTime), ByRef OperatorPortfolioID As Int64, SupplierID As Int64, SupplierMachineId As Int64, isPrivate As Boolean, isArchive As Boolean, BrokerCompanyName As String, BrokerName As String, BrokerEmail As String, BrokerPhone As String, Labels As String, BrokerId As Int64, isPublic As Boolean, isHide As Boolean, CustomerId As Int32) As Int32
        Dim parameters(27) As SqlParameter

        parameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        If SupplierContactID > 0 Then
            parameters(0).Value = SupplierContactID
        Else
            parameters(0).Value = System.DBNull.Value
        End If

        parameters(1) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int, 4)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = PortfolioTypeID

        parameters(2) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Name

        parameters(3) = New SqlParameter("@Identifier", SqlDbType.NVarChar, 30)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Identifier

        parameters(4) = New SqlParameter("@Description", SqlDbType.NVarChar, 1024)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = Description

        parameters(5) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
        parameters(5).Direction = ParameterDirection.Input
        ' A supplied date is sent without the year test that UpdateOperatorPortfolio applies.
        If ExpiryDate.HasValue Then
            parameters(5).Value = ExpiryDate
        Else
            parameters(5).Value = System.DBNull.Value
        End If

        parameters(6) = New SqlParameter("@SMSExpiryReminder", SqlDbType.Bit, 1)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = SMSExpiryReminder

        parameters(7) = New SqlParameter("@BookingReminder", SqlDbType.Bit, 1)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = BookingReminder

        parameters(8) = New SqlParameter("@GeneralNotes", SqlDbType.NVarChar, 1024)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = GeneralNotes

        parameters(9) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = AddedBy

        parameters(10) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parameters(10).Direction = ParameterDirection.Input
        parameters(10).Value = LastUpdated

        parameters(11) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameters(11).Direction = ParameterDirection.Input
        parameters(11).Value = UpdatedBy

        parameters(12) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure write the row version back into this parameter; the
        ' incoming value is sent first.
        parameters(12).Direction = ParameterDirection.InputOutput
        parameters(12).Value = UpdateVer

        parameters(13) = New SqlParameter("@Obtained", SqlDbType.DateTime, 8)
        parameters(13).Direction = ParameterDirection.Input
        If Obtained.HasValue Then
            parameters(13).Value = Obtained
        Else
            parameters(13).Value = System.DBNull.Value
        End If

        parameters(14) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt, 8)
        ' InputOutput for the same reason: the procedure fills in the key, which is read back
        ' after execution.
        parameters(14).Direction = ParameterDirection.InputOutput
        parameters(14).Value = OperatorPortfolioID

        ' Typed BigInt here to match the Int64 argument.
        parameters(15) = New SqlParameter("@SupplierID", SqlDbType.BigInt, 8)
        parameters(15).Direction = ParameterDirection.Input
        If SupplierID > 0 Then
            parameters(15).Value = SupplierID
        Else
            parameters(15).Value = System.DBNull.Value
        End If

        parameters(16) = New SqlParameter("@SupplierMachineId", SqlDbType.BigInt, 8)
        parameters(16).Direction = ParameterDirection.Input
        If SupplierMachineId > 0 Then
            parameters(16).Value = SupplierMachineId
        Else
            parameters(16).Value = System.DBNull.Value
        End If
        parameters(17) = New SqlParameter("@isPrivate", SqlDbType.Bit)
        parameters(17).Direction = ParameterDirection.Input
        parameters(17).Value = isPrivate
        parameters(18) = New SqlParameter("@isArchive", SqlDbType.Bit)
        parameters(18).Direction = ParameterDirection.Input
        parameters(18).Value = isArchive

        parameters(19) = New SqlParameter("@BrokerName", SqlDbType.NVarChar)
        parameters(19).Direction = ParameterDirection.Input
        parameters(19).Value = BrokerName

        parameters(20) = New SqlParameter("@BrokerEmail", SqlDbType.VarChar)
        parameters(20).Direction = ParameterDirection.Input
        parameters(20).Value = BrokerEmail

        parameters(21) = New SqlParameter("@BrokerPhone", SqlDbType.VarChar)
        parameters(21).Direction = ParameterDirection.Input
        parameters(21).Value = BrokerPhone

        parameters(22) = New SqlParameter("@BrokerCompanyName", SqlDbType.VarChar)
        parameters(22).Direction = ParameterDirection.Input
        parameters(22).Value = BrokerCompanyName

        parameters(23) = New SqlParameter("@PortfolioTags", SqlDbType.VarChar)
        parameters(23).Direction = ParameterDirection.Input
        parameters(23).Value = Labels

        parameters(24) = New SqlParameter("@BrokerId", SqlDbType.BigInt)
        parameters(24).Direction = ParameterDirection.Input
        If BrokerId > 0 Then
            parameters(24).Value = BrokerId
        Else
            parameters(24).Value = System.DBNull.Value
        End If

        parameters(25) = New SqlParameter("@isPublic", SqlDbType.Bit)
        parameters(25).Direction = ParameterDirection.Input
        parameters(25).Value = isPublic

        parameters(26) = New SqlParameter("@isHide", SqlDbType.Bit)
        parameters(26).Direction = ParameterDirection.Input
        parameters(26).Value = isHide

        parameters(27) = New SqlParameter("@CustomerId", SqlDbType.Int)
        parameters(27).Direction = ParameterDirection.Input
        If CustomerId > 0 Then
            parameters(27).Value = CustomerId
        Else
            parameters(27).Value = System.DBNull.Value
        End If

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "OperatorPortfolio_Insert", parameters)
            ' Output values exist only after the command has run, so these reads must stay after
            ' ExecuteScalar; if it throws, the ByRef arguments keep the values the caller passed
            ' in.
            UpdateVer = parameters(12).Value
            OperatorPortfolioID = parameters(14).Value
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
            Throw ex
        End Try
    End Function


    Public Property BrokerId() As Int64
        Get
            Return m_BrokerId
        End Get
        Set(ByVal Value As Int64)
            m_BrokerId = Value
        End Set
    End Property

    ''' <summary>
    ''' AllowUsers queries by this value, so it must hold the saved key before that call.
    ''' </summary>
    Public Property OperatorPortfolioID() As Int64
        Get
            Return m_OperatorPortfolioID
        End Get
        Set(ByVal Value As Int64)
            m_OperatorPortfolioID = Value
        End Set
    End Property

    Public Property isPrivate() As Boolean
        Get
            Return m_isPrivate
        End Get
        Set(ByVal Value As Boolean)
            m_isPrivate = Value
        End Set
    End Property

    Public Property isArchive() As Boolean
        Get
            Return mIsArchive
        End Get
        Set(ByVal Value As Boolean)
            mIsArchive = Value
        End Set
    End Property

    Public Property isPublic() As Boolean
        Get
            Return misPublic
        End Get
        Set(value As Boolean)
            misPublic = value
        End Set
    End Property
    Public Property isHide() As Boolean
        Get
            Return misHide
        End Get
        Set(value As Boolean)
            misHide = value
        End Set
    End Property

    ''' <summary>
    ''' Holds 0 when the column was NULL, and UpdateOperatorPortfolio sends 0 back as NULL.
    ''' </summary>
    Public Property SupplierMachineId() As Int64
        Get
            Return m_SupplierMachineId
        End Get
        Set(ByVal Value As Int64)
            m_SupplierMachineId = Value
        End Set
    End Property

    Public Property SupplierContactID() As Int32
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierContactID = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds 0 when the column was NULL or missing from the result set.
    ''' </summary>
    Public Property CustomerId() As Int32
        Get
            Return m_CustomerId
        End Get
        Set(ByVal Value As Int32)
            m_CustomerId = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is Int32 over an Int64 field, so the getter narrows the value and throws
    ''' OverflowException for a stored value beyond the Int32 range.
    ''' </summary>
    Public Property PortfolioTypeID() As Int32
        Get
            Return m_PortfolioTypeID
        End Get
        Set(ByVal Value As Int32)
            m_PortfolioTypeID = Value
        End Set
    End Property
    Public Property PortfolioTags() As String
        Get
            Return m_PortfolioTags
        End Get
        Set(value As String)
            m_PortfolioTags = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal Value As String)
            m_Identifier = Value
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

    ''' <summary>
    ''' Returns DateTime.MinValue when the stored date was NULL, so callers need to test for it
    ''' before showing or comparing the date.
    ''' </summary>
    Public Property ExpiryDate() As DateTime
        Get
            Return m_ExpiryDate
        End Get
        Set(ByVal Value As DateTime)
            m_ExpiryDate = Value
        End Set
    End Property

    Public Property SMSExpiryReminder() As Boolean
        Get
            Return m_SMSExpiryReminder
        End Get
        Set(ByVal Value As Boolean)
            m_SMSExpiryReminder = Value
        End Set
    End Property

    Public Property BookingReminder() As Boolean
        Get
            Return m_BookingReminder
        End Get
        Set(ByVal Value As Boolean)
            m_BookingReminder = Value
        End Set
    End Property

    Public Property GeneralNotes() As String
        Get
            Return m_GeneralNotes
        End Get
        Set(ByVal Value As String)
            m_GeneralNotes = Value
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

    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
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

    ''' <summary>
    ''' Returns the stored array itself, so changing its elements changes the row version this
    ''' instance holds.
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
    ''' Returns DateTime.MinValue when the column was NULL.
    ''' </summary>
    Public Property Obtained() As DateTime
        Get
            Return m_Obtained
        End Get
        Set(ByVal Value As DateTime)
            m_Obtained = Value
        End Set
    End Property

    Public Property SupplierID() As Int32
        Get
            Return m_SupplierID
        End Get
        Set(value As Int32)
            m_SupplierID = value
        End Set
    End Property
    ''' <summary>
    ''' Broker strings read as empty when the column was NULL; Update sends them back as empty
    ''' strings, not NULL.
    ''' </summary>
    Public Property BrokerCompanyName() As String
        Get
            Return mBrokerCompanyName
        End Get
        Set(value As String)
            mBrokerCompanyName = value
        End Set
    End Property
    Public Property BrokerName() As String
        Get
            Return mBrokerName
        End Get
        Set(value As String)
            mBrokerName = value
        End Set
    End Property
    Public Property BrokerEmail() As String
        Get
            Return mBrokerEmail
        End Get
        Set(value As String)
            mBrokerEmail = value
        End Set
    End Property
    Public Property BrokerPhone() As String
        Get
            Return mBrokerPhone
        End Get
        Set(value As String)
            mBrokerPhone = value
        End Set
    End Property

End Class

End Namespace
