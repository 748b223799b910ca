' Maps one record of account, credit, card and bank details to and from SQL Server, using the
' SqlHelper class and a set of MYOBData stored procedures. Reads build objects through the DataRow
' constructor: one object per row for the list call, and only the first row for the single select.
' Writes do not use the object's state. Insert and update each take every column as an argument
' and build a 32-parameter array, where some zero, early-date or missing values become NULL. The
' select and delete calls catch and log errors, then return Nothing or -1; insert and update let
' exceptions reach the caller.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Each instance holds one row's values in private fields that the properties read and write
''' directly. The shared methods are the only code here that touches the database.
''' </summary>
Public Class MYOBData

    ''' <summary>
    ''' Stays 0 for an object that has not been loaded or inserted. InsertMYOBData returns the new
    ''' key through its ByRef argument rather than through this field.
    ''' </summary>
    Dim m_MYOBDataID As Integer = 0
    Dim m_MYOBCardID As String = ""
    Dim m_MYOBName As String = ""
    Dim m_PaymentTypeID As Integer = 0
    ''' <summary>
    ''' This literal is the default Date (year 1). Insert and Update send any year up to 1900 as
    ''' NULL, so an unset CustomerSince is written as NULL and a NULL column read back leaves this
    ''' default.
    ''' </summary>
    Dim m_CustomerSince As Date = #12:00:00 AM#
    Dim m_PaymentDue As Double = 0
    Dim m_CurrentInvoicedAmount As Double = 0
    Dim m_CreditLimit As Double = 0
    Dim m_AvailableCredit As Double = 0
    Dim m_Due As Double = 0
    Dim m_OnHold As Boolean = False
    Dim m_PaymentMethod As String = ""
    Dim m_CCExpiry As Date = #12:00:00 AM#
    Dim m_CCName As String = ""
    Dim m_CCNumber As String = ""
    Dim m_CCCardType As String = ""
    ''' <summary>
    ''' Nothing for a Date is the same year-1 default, so an unset LastUpdated takes the NULL branch
    ''' in UpdateMYOBData.
    ''' </summary>
    Dim m_LastUpdated As Date = Nothing
    Dim m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Holds the bytes from the UpdateVer column. Update and Delete pass these bytes back as an
    ''' 8-byte Timestamp parameter, and Insert replaces them with the value the procedure returns.
    ''' </summary>
    Dim m_UpdateVer() As Byte = Nothing
    Dim m_CustomerID As Integer = 0
    Dim m_AccountName As String = ""
    Dim m_BSB As String = ""
    Dim m_AccountNo As String = ""
    Dim m_AccountsReceivable_Outstanding As Double = 0
    Dim m_AccountsReceivable_Overdue As Double = 0
    Dim m_Notes As String = ""

    ''' <summary>
    ''' Set to 0 unless the source row has a non-null PaymentDays column.
    ''' </summary>
    Dim m_PaymentDays As Integer = 0

    ''' <summary>
    ''' This property and the three auto-properties below are filled only by the DataRow
    ''' constructor, and only when the row has the matching column. The other constructors leave
    ''' them as Nothing.
    ''' </summary>
    Public Property ShippingMethod As String

    Public Property SaleComment As String

    Public Property PrintedForm As String

    Public Property SaleLayout As String

    ''' <summary>
    ''' All fields keep their declared defaults, and the four auto-properties stay Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies every argument into its field as given, with no NULL or range handling. The four sale
    ''' and shipping auto-properties are not parameters here and remain Nothing.
    ''' </summary>
    Public Sub New(ByVal MYOBDataID As Integer, ByVal MYOBCardID As String, ByVal MYOBName As String, ByVal PaymentTypeID As Integer, ByVal CustomerSince As Date, ByVal PaymentDue As Double, ByVal CurrentInvoicedAmount As Double, ByVal CreditLimit As Double, ByVal AvailableCredit As Double, ByVal Due As Double, ByVal OnHold As Boolean, ByVal PaymentMethod As String, ByVal CCExpiry As Date, ByVal CCName As String, ByVal CCNumber As String, ByVal CCCardType As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal CustomerID As Integer, ByVal AccountName As String, ByVal BSB As String, ByVal AccountNo As String, ByVal AccountsReceivable_Outstanding As Double, ByVal AccountsReceivable_Overdue As Double, ByVal Notes As String, ByVal PaymentDays As Integer)
        m_PaymentDays = PaymentDays

        m_MYOBDataID = MYOBDataID
        m_MYOBCardID = MYOBCardID
        m_MYOBName = MYOBName
        m_PaymentTypeID = PaymentTypeID
        m_CustomerSince = CustomerSince
        m_PaymentDue = PaymentDue
        m_CurrentInvoicedAmount = CurrentInvoicedAmount
        m_CreditLimit = CreditLimit
        m_AvailableCredit = AvailableCredit
        m_Due = Due
        m_OnHold = OnHold
        m_PaymentMethod = PaymentMethod
        m_CCExpiry = CCExpiry
        m_CCName = CCName
        m_CCNumber = CCNumber
        m_CCCardType = CCCardType
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
        m_CustomerID = CustomerID
        m_AccountName = AccountName
        m_BSB = BSB
        m_AccountNo = AccountNo
        m_AccountsReceivable_Outstanding = AccountsReceivable_Outstanding
        m_AccountsReceivable_Overdue = AccountsReceivable_Overdue
        m_Notes = Notes
    End Sub

    ''' <summary>
    ''' Builds the object from a result row. The key, card ID, LastUpdated, UpdatedBy and UpdateVer
    ''' columns are read without a DBNull check, so the row must carry values for them. Every other
    ''' base column must exist in the table, but a NULL there keeps the field default. The last five
    ''' columns are optional and are checked with Columns.Contains, so result sets that lack them
    ''' still load.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' Late-bound assignment converts the boxed column value to the field type. A DBNull in
        ' this column or the next one cannot be converted to Integer or String this way.
        m_MYOBDataID = Data("MYOBDataID")
        m_MYOBCardID = Data("MYOBCardID")
        ' A NULL name keeps the empty-string default rather than becoming Nothing, so callers can
        ' use MYOBName without a null check.
        If Not TypeOf (Data("MYOBName")) Is DBNull Then
            m_MYOBName = Data("MYOBName")
        End If
        ' A NULL PaymentTypeID leaves 0. Insert and Update turn 0 back into NULL, so a missing
        ' type survives a round trip.
        If Not TypeOf (Data("PaymentTypeID")) Is DBNull Then
            m_PaymentTypeID = Data("PaymentTypeID")
        End If
        ' A NULL date leaves the year-1 default. This is the same value the writers map back to
        ' NULL.
        If Not TypeOf (Data("CustomerSince")) Is DBNull Then
            m_CustomerSince = Data("CustomerSince")
        End If
        If Not TypeOf (Data("PaymentDue")) Is DBNull Then
            m_PaymentDue = Data("PaymentDue")
        End If
        If Not TypeOf (Data("CurrentInvoicedAmount")) Is DBNull Then
            m_CurrentInvoicedAmount = Data("CurrentInvoicedAmount")
        End If
        If Not TypeOf (Data("CreditLimit")) Is DBNull Then
            m_CreditLimit = Data("CreditLimit")
        End If
        If Not TypeOf (Data("AvailableCredit")) Is DBNull Then
            m_AvailableCredit = Data("AvailableCredit")
        End If
        If Not TypeOf (Data("Due")) Is DBNull Then
            m_Due = Data("Due")
        End If
        If Not TypeOf (Data("OnHold")) Is DBNull Then
            m_OnHold = Data("OnHold")
        End If
        If Not TypeOf (Data("PaymentMethod")) Is DBNull Then
            Me.m_PaymentMethod = Data("PaymentMethod")
        End If
        If Not TypeOf (Data("CCExpiry")) Is DBNull Then
            m_CCExpiry = Data("CCExpiry")
        End If
        If Not TypeOf (Data("CCName")) Is DBNull Then
            m_CCName = Data("CCName")
        End If
        If Not TypeOf (Data("CCNumber")) Is DBNull Then
            m_CCNumber = Data("CCNumber")
        End If
        If Not TypeOf (Data("CCCardType")) Is DBNull Then
            m_CCCardType = Data("CCCardType")
        End If
        ' These three audit and version columns are taken as they are, with no DBNull guard.
        m_LastUpdated = Data("LastUpdated")
        m_UpdatedBy = Data("UpdatedBy")
        m_UpdateVer = Data("UpdateVer")
        If Not TypeOf (Data("CustomerID")) Is DBNull Then
            m_CustomerID = Data("CustomerID")
        End If
        If Not TypeOf (Data("AccountName")) Is DBNull Then
            m_AccountName = Data("AccountName")
        End If
        If Not TypeOf (Data("BSB")) Is DBNull Then
            m_BSB = Data("BSB")
        End If
        If Not TypeOf (Data("AccountNo")) Is DBNull Then
            m_AccountNo = Data("AccountNo")
        End If
        ' Reset to 0 before the read, so a NULL column yields 0 whatever the field held before.
        m_AccountsReceivable_Outstanding = 0
        If Not TypeOf (Data("AccountsReceivable_Outstanding")) Is DBNull Then
            m_AccountsReceivable_Outstanding = Data("AccountsReceivable_Outstanding")
        End If
        m_AccountsReceivable_Overdue = 0
        If Not TypeOf (Data("AccountsReceivable_Overdue")) Is DBNull Then
            m_AccountsReceivable_Overdue = Data("AccountsReceivable_Overdue")
        End If
        ' A NULL Notes column gives an empty string, not Nothing.
        m_Notes = ""
        If Not TypeOf (Data("Notes")) Is DBNull Then
            m_Notes = Data("Notes")
        End If

        m_PaymentDays = 0
        ' The column check must come before the indexer, because indexing a DataRow by a column
        ' name that does not exist throws. For example, a row with no PaymentDays column gives 0,
        ' a NULL value gives 0, and a value of 30 gives 30.
        If Data.Table.Columns.Contains("PaymentDays") Then
            If Not TypeOf (Data("PaymentDays")) Is DBNull Then
                m_PaymentDays = Data("PaymentDays")
            End If
        End If

        ' The underscore name is the compiler-generated backing field of the SaleLayout
        ' auto-property. Writing to it here sets the property without calling its setter.
        _SaleLayout = String.Empty
        If Data.Table.Columns.Contains("SaleLayout") Then
            If Not TypeOf (Data("SaleLayout")) Is DBNull Then
                ' ToString is used on these optional text columns, so a non-string column type
                ' still yields text.
                _SaleLayout = Data("SaleLayout").ToString
            End If
        End If

        _PrintedForm = String.Empty
        If Data.Table.Columns.Contains("PrintedForm") Then
            If Not TypeOf (Data("PrintedForm")) Is DBNull Then
                _PrintedForm = Data("PrintedForm").ToString
            End If
        End If

        _SaleComment = String.Empty
        If Data.Table.Columns.Contains("SaleComment") Then
            If Not TypeOf (Data("SaleComment")) Is DBNull Then
                _SaleComment = Data("SaleComment").ToString
            End If
        End If

        _ShippingMethod = String.Empty
        If Data.Table.Columns.Contains("ShippingMethod") Then
            If Not TypeOf (Data("ShippingMethod")) Is DBNull Then
                _ShippingMethod = Data("ShippingMethod").ToString
            End If
        End If
    End Sub

#Region "Shared Methods"
    ''' <summary>
    ''' Returns the raw DataSet from MYOBData_SelectAll. On any exception it logs the message and
    ''' stack trace, then returns Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function SelectAllMYOBData() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        ' Reached only after the Catch has logged, because the Try block returns on success.
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps each row of the first result table in a MYOBData through the DataRow constructor. No
    ''' rows gives an empty list, but any failure, including a row the constructor cannot convert,
    ''' is logged and gives Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListMYOBData() As List(Of MYOBData)
        Dim l As New List(Of MYOBData)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll", Nothing)
            ' If ExecuteDataset returned Nothing, this line throws, and the Catch below turns that
            ' into a logged error and a Nothing result.
            For Each dr As DataRow In ds.Tables(0).Rows
                l.Add(New MYOBData(dr))
            Next
            Return l
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up one record by key through MYOBData_Select. A missing DataSet, table or row gives
    ''' Nothing, as does a logged exception, so Nothing does not tell "not found" apart from
    ''' "failed".
    ''' </summary>
    Public Shared Function SelectMYOBData(ByVal MYOBDataID As Integer) As MYOBData
        Dim myParam(0) As SqlParameter
        myParam(0) = New SqlParameter("@MYOBDataID", SqlDbType.Int, 0)
        myParam(0).Direction = ParameterDirection.Input
        myParam(0).Value = MYOBDataID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_Select", myParam)
            ' These checks run in order, so each one only runs when the one before it has passed.
            ' For example, a DataSet with one table and zero rows passes the first two checks and
            ' returns Nothing at the third.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            ' When the procedure returns several rows, only the first one is used.
            Return New MYOBData(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes every column through MYOBData_Update, using values passed in rather than an
    ''' instance's fields. AccountingPackageId is sent here, but the class has no field or property
    ''' for it. There is no Try/Catch, so SQL or conversion errors reach the caller. The scalar
    ''' result is discarded and the method returns 0 whenever the call completes.
    ''' </summary>
    Public Shared Function UpdateMYOBData(ByVal MYOBDataID As Integer, ByVal MYOBCardID As String, ByVal MYOBName As String, ByVal PaymentTypeID As Integer, ByVal CustomerSince As Date, ByVal PaymentDue As Double, ByVal CurrentInvoicedAmount As Double, ByVal CreditLimit As Double, ByVal AvailableCredit As Double, ByVal Due As Double, ByVal OnHold As Boolean, ByVal PaymentMethod As String, ByVal CCExpiry As Date, ByVal CCName As String, ByVal CCNumber As String, ByVal CCCardType As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal CustomerID As Integer, ByVal AccountName As String, ByVal BSB As String, ByVal AccountNo As String, ByVal AccountsReceivable_Outstanding As Double, ByVal AccountsReceivable_Overdue As Double, ByVal Notes As String, ByVal PaymentDays As Integer, ByVal AccountingPackageId As Integer, ByVal SaleLayout As String, ByVal PrintedForm As String, ByVal SaleComment As String, ByVal ShippingMethod As String) As Integer
        ' The array size 31 gives 32 slots, one for each parameter from index 0 to 31.
        Dim myParam(31) As SqlParameter
        myParam(0) = New SqlParameter("@MYOBDataID", SqlDbType.Int, 0)
        myParam(0).Direction = ParameterDirection.Input
        myParam(0).Value = MYOBDataID

        myParam(1) = New SqlParameter("@MYOBCardID", SqlDbType.NVarChar, 40)
        myParam(1).Direction = ParameterDirection.Input
        myParam(1).Value = MYOBCardID

        myParam(2) = New SqlParameter("@MYOBName", SqlDbType.NVarChar, 100)
        myParam(2).Direction = ParameterDirection.Input
        myParam(2).Value = MYOBName

        myParam(3) = New SqlParameter("@PaymentTypeID", SqlDbType.Int, 0)
        myParam(3).Direction = ParameterDirection.Input
        ' Only positive IDs are sent. For example, 0 or -1 is written as NULL, and 5 is written as
        ' 5.
        If PaymentTypeID > 0 Then myParam(3).Value = PaymentTypeID Else myParam(3).Value = DBNull.Value

        myParam(4) = New SqlParameter("@CustomerSince", SqlDbType.DateTime, 0)
        myParam(4).Direction = ParameterDirection.Input
        ' For example, the year-1 default, or 1900-06-01, is sent as NULL, while 2015-03-01 is
        ' sent unchanged.
        If CustomerSince.Year > 1900 Then
            myParam(4).Value = CustomerSince
        Else
            myParam(4).Value = DBNull.Value
        End If

        myParam(5) = New SqlParameter("@PaymentDue", SqlDbType.Money, 0)
        myParam(5).Direction = ParameterDirection.Input
        ' The Double is passed as the value of a Money parameter, so ADO.NET converts it to the
        ' money type when the command runs.
        myParam(5).Value = PaymentDue

        myParam(6) = New SqlParameter("@CurrentInvoicedAmount", SqlDbType.Money, 0)
        myParam(6).Direction = ParameterDirection.Input
        myParam(6).Value = CurrentInvoicedAmount

        myParam(7) = New SqlParameter("@CreditLimit", SqlDbType.Money, 0)
        myParam(7).Direction = ParameterDirection.Input
        myParam(7).Value = CreditLimit

        myParam(8) = New SqlParameter("@AvailableCredit", SqlDbType.Money, 0)
        myParam(8).Direction = ParameterDirection.Input
        myParam(8).Value = AvailableCredit

        myParam(9) = New SqlParameter("@Due", SqlDbType.Money, 0)
        myParam(9).Direction = ParameterDirection.Input
        myParam(9).Value = Due

        myParam(10) = New SqlParameter("@OnHold", SqlDbType.Bit, 0)
        myParam(10).Direction = ParameterDirection.Input
        myParam(10).Value = OnHold

        myParam(11) = New SqlParameter("@PaymentMethod", SqlDbType.NVarChar, 50)
        myParam(11).Direction = ParameterDirection.Input
        myParam(11).Value = PaymentMethod

        myParam(12) = New SqlParameter("@CCExpiry", SqlDbType.DateTime, 0)
        myParam(12).Direction = ParameterDirection.Input
        If CCExpiry.Year > 1900 Then
            myParam(12).Value = CCExpiry
        Else
            myParam(12).Value = DBNull.Value
        End If

        myParam(13) = New SqlParameter("@CCName", SqlDbType.NVarChar, 100)
        myParam(13).Direction = ParameterDirection.Input
        myParam(13).Value = CCName

        myParam(14) = New SqlParameter("@CCNumber", SqlDbType.NVarChar, 50)
        myParam(14).Direction = ParameterDirection.Input
        myParam(14).Value = CCNumber

        myParam(15) = New SqlParameter("@CCCardType", SqlDbType.NVarChar, 20)
        myParam(15).Direction = ParameterDirection.Input
        myParam(15).Value = CCCardType

        myParam(16) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        myParam(16).Direction = ParameterDirection.Input
        ' LastUpdated gets the same year check here, so a default Date is written as NULL.
        If LastUpdated.Year > 1900 Then
            myParam(16).Value = LastUpdated
        Else
            myParam(16).Value = DBNull.Value
        End If

        myParam(17) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        myParam(17).Direction = ParameterDirection.Input
        myParam(17).Value = UpdatedBy

        myParam(18) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        myParam(18).Direction = ParameterDirection.Input
        ' The version bytes are sent as input only. The update does not return a new version to
        ' the caller, so a caller that keeps the object must re-read it to get the current
        ' UpdateVer.
        myParam(18).Value = UpdateVer

        myParam(19) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        myParam(19).Direction = ParameterDirection.Input
        myParam(19).Value = CustomerID

        ' Unlike the NVarChar text parameters above, the account and bank fields are VarChar,
        ' which is non-Unicode.
        myParam(20) = New SqlParameter("@AccountName", SqlDbType.VarChar, 200)
        myParam(20).Direction = ParameterDirection.Input
        myParam(20).Value = AccountName

        myParam(21) = New SqlParameter("@BSB", SqlDbType.VarChar, 10)
        myParam(21).Direction = ParameterDirection.Input
        myParam(21).Value = BSB

        myParam(22) = New SqlParameter("@AccountNo", SqlDbType.VarChar, 20)
        myParam(22).Direction = ParameterDirection.Input
        myParam(22).Value = AccountNo

        ' No precision or scale is set, so the Decimal parameter takes its shape from the
        ' converted Double value.
        myParam(23) = New SqlParameter("@AccountsReceivable_Outstanding", SqlDbType.Decimal)
        myParam(23).Direction = ParameterDirection.Input
        myParam(23).Value = AccountsReceivable_Outstanding

        myParam(24) = New SqlParameter("@AccountsReceivable_Overdue", SqlDbType.Decimal)
        myParam(24).Direction = ParameterDirection.Input
        myParam(24).Value = AccountsReceivable_Overdue

        myParam(25) = New SqlParameter("@Notes", SqlDbType.NVarChar, 2000)
        myParam(25).Direction = ParameterDirection.Input
        myParam(25).Value = Notes

        myParam(26) = New SqlParameter("@PaymentDays", SqlDbType.Int)
        myParam(26).Direction = ParameterDirection.Input
        myParam(26).Value = PaymentDays

        myParam(27) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        myParam(27).Direction = ParameterDirection.Input
        myParam(27).Value = AccountingPackageId

        ' No size is given for the four sale and shipping parameters, so ADO.NET infers the size
        ' from each string value.
        myParam(28) = New SqlParameter("@SaleLayout", SqlDbType.VarChar)
        myParam(28).Direction = ParameterDirection.Input
        myParam(28).Value = SaleLayout

        myParam(29) = New SqlParameter("@PrintedForm", SqlDbType.VarChar)
        myParam(29).Direction = ParameterDirection.Input
        myParam(29).Value = PrintedForm

        myParam(30) = New SqlParameter("@SaleComment", SqlDbType.VarChar)
        myParam(30).Direction = ParameterDirection.Input
        myParam(30).Value = SaleComment

        myParam(31) = New SqlParameter("@ShippingMethod", SqlDbType.VarChar)
        myParam(31).Direction = ParameterDirection.Input
        myParam(31).Value = ShippingMethod

        ' This runs through ExecuteScalar, but the returned value is not kept.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_Update", myParam)
        Return 0
    End Function

    ''' <summary>
    ''' Deletes by key and passes the caller's UpdateVer bytes to MYOBData_Delete. It returns 0 if
    ''' the call completes, and -1 after logging if it throws.
    ''' </summary>
    Public Shared Function DeleteMYOBData(ByVal MYOBDataID As Integer, ByVal UpdateVer() As Byte) As Integer
        Dim myParam(1) As SqlParameter
        myParam(0) = New SqlParameter("@MYOBDataID", SqlDbType.Int, 0)
        myParam(0).Direction = ParameterDirection.Input
        myParam(0).Value = MYOBDataID

        myParam(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        myParam(1).Direction = ParameterDirection.Input
        myParam(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_Delete", myParam)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        ' Reached only from the Catch path, because a successful call returns 0 inside the Try.
        Return -1
    End Function

    ''' <summary>
    ''' Adds a record through MYOBData_Insert. UpdateVer and MYOBDataID are ByRef, so after the call
    ''' the caller's variables hold the values the procedure returned. The parameter order differs
    ''' from UpdateMYOBData: the key is at index 19 here, and at index 0 there. There is no
    ''' Try/Catch, so failures reach the caller, and the return value is always 0 when the call
    ''' completes.
    ''' </summary>
    Public Shared Function InsertMYOBData(ByVal MYOBCardID As String, ByVal MYOBName As String, ByVal PaymentTypeID As Integer, ByVal CustomerSince As Date, ByVal PaymentDue As Double, ByVal CurrentInvoicedAmount As Double, ByVal CreditLimit As Double, ByVal AvailableCredit As Double, ByVal Due As Double, ByVal OnHold As Boolean, ByVal PaymentMethod As String, ByVal CCExpiry As Date, ByVal CCName As String, ByVal CCNumber As String, ByVal CCCardType As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef MYOBDataID As Integer, ByVal CustomerID As Integer, ByVal AccountName As String, ByVal BSB As String, ByVal AccountNo As String, ByVal AccountsReceivable_Outstanding As Double, ByVal AccountsReceivable_Overdue As Double, ByVal Notes As String, ByVal PaymentDays As Integer, ByVal AccountingPackageId As Integer, ByVal SaleLayout As String, ByVal PrintedForm As String, ByVal SaleComment As String, ByVal ShippingMethod As String) As Integer
        Dim myParam(31) As SqlParameter
        myParam(0) = New SqlParameter("@MYOBCardID", SqlDbType.NVarChar, 40)
        myParam(0).Direction = ParameterDirection.Input
        myParam(0).Value = MYOBCardID

        myParam(1) = New SqlParameter("@MYOBName", SqlDbType.NVarChar, 100)
        myParam(1).Direction = ParameterDirection.Input
        myParam(1).Value = MYOBName

        myParam(2) = New SqlParameter("@PaymentTypeID", SqlDbType.Int, 0)
        myParam(2).Direction = ParameterDirection.Input
        ' As in Update, a type ID of 0 or less is sent as NULL.
        If PaymentTypeID > 0 Then myParam(2).Value = PaymentTypeID Else myParam(2).Value = DBNull.Value

        myParam(3) = New SqlParameter("@CustomerSince", SqlDbType.DateTime, 0)
        myParam(3).Direction = ParameterDirection.Input
        ' As in Update, any year up to and including 1900 becomes NULL, so the year-1 default is
        ' sent as NULL.
        If CustomerSince.Year > 1900 Then
            myParam(3).Value = CustomerSince
        Else
            myParam(3).Value = DBNull.Value
        End If

        myParam(4) = New SqlParameter("@PaymentDue", SqlDbType.Money, 0)
        myParam(4).Direction = ParameterDirection.Input
        myParam(4).Value = PaymentDue

        myParam(5) = New SqlParameter("@CurrentInvoicedAmount", SqlDbType.Money, 0)
        myParam(5).Direction = ParameterDirection.Input
        myParam(5).Value = CurrentInvoicedAmount

        myParam(6) = New SqlParameter("@CreditLimit", SqlDbType.Money, 0)
        myParam(6).Direction = ParameterDirection.Input
        myParam(6).Value = CreditLimit

        myParam(7) = New SqlParameter("@AvailableCredit", SqlDbType.Money, 0)
        myParam(7).Direction = ParameterDirection.Input
        myParam(7).Value = AvailableCredit

        myParam(8) = New SqlParameter("@Due", SqlDbType.Money, 0)
        myParam(8).Direction = ParameterDirection.Input
        myParam(8).Value = Due

        myParam(9) = New SqlParameter("@OnHold", SqlDbType.Bit, 0)
        myParam(9).Direction = ParameterDirection.Input
        myParam(9).Value = OnHold

        myParam(10) = New SqlParameter("@PaymentMethod", SqlDbType.NVarChar, 50)
        myParam(10).Direction = ParameterDirection.Input
        myParam(10).Value = PaymentMethod

        myParam(11) = New SqlParameter("@CCExpiry", SqlDbType.DateTime, 0)
        myParam(11).Direction = ParameterDirection.Input
        ' Card expiry follows the same rule: the default Date becomes NULL.
        If CCExpiry.Year > 1900 Then
            myParam(11).Value = CCExpiry
        Else
            myParam(11).Value = DBNull.Value
        End If

        myParam(12) = New SqlParameter("@CCName", SqlDbType.NVarChar, 100)
        myParam(12).Direction = ParameterDirection.Input
        myParam(12).Value = CCName

        myParam(13) = New SqlParameter("@CCNumber", SqlDbType.NVarChar, 50)
        myParam(13).Direction = ParameterDirection.Input
        myParam(13).Value = CCNumber

        myParam(14) = New SqlParameter("@CCCardType", SqlDbType.NVarChar, 20)
        myParam(14).Direction = ParameterDirection.Input
        myParam(14).Value = CCCardType

        myParam(15) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        myParam(15).Direction = ParameterDirection.Input
        ' LastUpdated is passed as given here, with no year check, unlike the other two dates in
        ' this method.
        myParam(15).Value = LastUpdated

        myParam(16) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        myParam(16).Direction = ParameterDirection.Input
        myParam(16).Value = UpdatedBy

        myParam(17) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        myParam(17).Direction = ParameterDirection.Input
        myParam(17).Value = CustomerID

        myParam(18) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure write the new row version into this parameter, and the
        ' value is read back after execution.
        myParam(18).Direction = ParameterDirection.InputOutput
        myParam(18).Value = UpdateVer

        myParam(19) = New SqlParameter("@MYOBDataID", SqlDbType.Int, 0)
        myParam(19).Direction = ParameterDirection.InputOutput
        ' The key goes in as whatever the caller passed and comes back as the value the procedure
        ' sets.
        myParam(19).Value = MYOBDataID

        myParam(20) = New SqlParameter("@AccountName", SqlDbType.VarChar, 200)
        myParam(20).Direction = ParameterDirection.Input
        myParam(20).Value = AccountName

        myParam(21) = New SqlParameter("@BSB", SqlDbType.VarChar, 10)
        myParam(21).Direction = ParameterDirection.Input
        myParam(21).Value = BSB

        myParam(22) = New SqlParameter("@AccountNo", SqlDbType.VarChar, 20)
        myParam(22).Direction = ParameterDirection.Input
        myParam(22).Value = AccountNo

        myParam(23) = New SqlParameter("@AccountsReceivable_Outstanding", SqlDbType.Decimal)
        myParam(23).Direction = ParameterDirection.Input
        myParam(23).Value = AccountsReceivable_Outstanding

        myParam(24) = New SqlParameter("@AccountsReceivable_Overdue", SqlDbType.Decimal)
        myParam(24).Direction = ParameterDirection.Input
        myParam(24).Value = AccountsReceivable_Overdue

        myParam(25) = New SqlParameter("@Notes", SqlDbType.NVarChar, 2000)
        myParam(25).Direction = ParameterDirection.Input
        myParam(25).Value = Notes

        myParam(26) = New SqlParameter("@PaymentDays", SqlDbType.Int)
        myParam(26).Direction = ParameterDirection.Input
        myParam(26).Value = PaymentDays

        myParam(27) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        myParam(27).Direction = ParameterDirection.Input
        myParam(27).Value = AccountingPackageId

        myParam(28) = New SqlParameter("@SaleLayout", SqlDbType.VarChar)
        myParam(28).Direction = ParameterDirection.Input
        myParam(28).Value = SaleLayout

        myParam(29) = New SqlParameter("@PrintedForm", SqlDbType.VarChar)
        myParam(29).Direction = ParameterDirection.Input
        myParam(29).Value = PrintedForm

        myParam(30) = New SqlParameter("@SaleComment", SqlDbType.VarChar)
        myParam(30).Direction = ParameterDirection.Input
        myParam(30).Value = SaleComment

        myParam(31) = New SqlParameter("@ShippingMethod", SqlDbType.VarChar)
        myParam(31).Direction = ParameterDirection.Input
        myParam(31).Value = ShippingMethod

        ' The output values in the parameter array are only filled once this call has run, so the
        ' two reads below must stay after it.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_Insert", myParam)
        ' This copies the returned bytes into the caller's variable through ByRef. Keeping them
        ' lets a later Update or Delete send the version produced by this insert.
        UpdateVer = myParam(18).Value
        ' For example, a caller that passes 0 gets back the key set by the procedure, and can
        ' store it in MYOBDataID on an instance.
        MYOBDataID = myParam(19).Value
        Return 0
    End Function

#End Region

    ''' <summary>
    ''' Carries the value from the optional PaymentDays column. It is 0 when the row had no such
    ''' column or held NULL.
    ''' </summary>
    Public Property PaymentDays() As Integer
        Get
            Return m_PaymentDays
        End Get
        Set(ByVal Value As Integer)
            m_PaymentDays = Value
        End Set
    End Property

    ''' <summary>
    ''' Never Nothing after loading from a row, because NULL maps to an empty string. It can be
    ''' Nothing when the field-by-field constructor is called with Nothing.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
        End Set
    End Property

    Public Property AccountsReceivable_Outstanding() As Double
        Get
            Return m_AccountsReceivable_Outstanding
        End Get
        Set(ByVal Value As Double)
            m_AccountsReceivable_Outstanding = Value
        End Set
    End Property

    Public Property AccountsReceivable_Overdue() As Double
        Get
            Return m_AccountsReceivable_Overdue
        End Get
        Set(ByVal Value As Double)
            m_AccountsReceivable_Overdue = Value
        End Set
    End Property

    ''' <summary>
    ''' Primary key passed to Select, Update and Delete. It is 0 until the object is loaded or the
    ''' caller assigns the key returned by InsertMYOBData.
    ''' </summary>
    Public Property MYOBDataID() As Integer
        Get
            Return m_MYOBDataID
        End Get
        Set(ByVal Value As Integer)
            m_MYOBDataID = Value
        End Set
    End Property

    Public Property MYOBCardID() As String
        Get
            Return m_MYOBCardID
        End Get
        Set(ByVal Value As String)
            m_MYOBCardID = Value
        End Set
    End Property

    Public Property MYOBName() As String
        Get
            Return m_MYOBName
        End Get
        Set(ByVal Value As String)
            m_MYOBName = Value
        End Set
    End Property

    Private _DoNotChangePaymentTypeID As Boolean

    Public Property DoNotChangePaymentTypeID() As Boolean
        Get
            Return _DoNotChangePaymentTypeID
        End Get
        Set(value As Boolean)
            _DoNotChangePaymentTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' 0 means no payment type. Both writers send any value of 0 or less as NULL.
    ''' </summary>
    Public Property PaymentTypeID() As Integer
        Get
            Return m_PaymentTypeID
        End Get
        Set(ByVal Value As Integer)
            m_PaymentTypeID = Value
        End Set
    End Property

    ''' <summary>
    ''' The year-1 default marks an unset date. Any value with a year up to 1900 is written as NULL.
    ''' </summary>
    Public Property CustomerSince() As Date
        Get
            Return m_CustomerSince
        End Get
        Set(ByVal Value As Date)
            m_CustomerSince = Value
        End Set
    End Property

    Public Property PaymentDue() As Double
        Get
            Return m_PaymentDue
        End Get
        Set(ByVal Value As Double)
            m_PaymentDue = Value
        End Set
    End Property

    Public Property CurrentInvoicedAmount() As Double
        Get
            Return m_CurrentInvoicedAmount
        End Get
        Set(ByVal Value As Double)
            m_CurrentInvoicedAmount = Value
        End Set
    End Property

    Public Property CreditLimit() As Double
        Get
            Return m_CreditLimit
        End Get
        Set(ByVal Value As Double)
            m_CreditLimit = Value
        End Set
    End Property

    Public Property AvailableCredit() As Double
        Get
            Return m_AvailableCredit
        End Get
        Set(ByVal Value As Double)
            m_AvailableCredit = Value
        End Set
    End Property

    Public Property Due() As Double
        Get
            Return m_Due
        End Get
        Set(ByVal Value As Double)
            m_Due = Value
        End Set
    End Property

    Public Property OnHold() As Boolean
        Get
            Return m_OnHold
        End Get
        Set(ByVal Value As Boolean)
            m_OnHold = Value
        End Set
    End Property

    Public Property PaymentMethod() As String
        Get
            Return m_PaymentMethod
        End Get
        Set(ByVal Value As String)
            m_PaymentMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-date rule as CustomerSince when passed to Insert or Update.
    ''' </summary>
    Public Property CCExpiry() As Date
        Get
            Return m_CCExpiry
        End Get
        Set(ByVal Value As Date)
            m_CCExpiry = Value
        End Set
    End Property

    Public Property CCName() As String
        Get
            Return m_CCName
        End Get
        Set(ByVal Value As String)
            m_CCName = Value
        End Set
    End Property

    Public Property CCNumber() As String
        Get
            Return m_CCNumber
        End Get
        Set(ByVal Value As String)
            m_CCNumber = Value
        End Set
    End Property

    Public Property CCCardType() As String
        Get
            Return m_CCCardType
        End Get
        Set(ByVal Value As String)
            m_CCCardType = Value
        End Set
    End Property

    ''' <summary>
    ''' Read from the row without a DBNull guard, so a loaded object always holds the column's
    ''' value.
    ''' </summary>
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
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
    ''' Exposes the stored array itself, not a copy. Changing its bytes changes what a later Update
    ''' or Delete sends when the caller passes this array.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value() As Byte)
            m_UpdateVer = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike PaymentTypeID, the writers send this as given, so 0 is written as 0 rather than NULL.
    ''' </summary>
    Public Property CustomerID() As Integer
        Get
            Return m_CustomerID
        End Get
        Set(ByVal Value As Integer)
            m_CustomerID = Value
        End Set
    End Property

    Public Property AccountName() As String
        Get
            Return m_AccountName
        End Get
        Set(ByVal Value As String)
            m_AccountName = Value
        End Set
    End Property

    Public Property BSB() As String
        Get
            Return m_BSB
        End Get
        Set(ByVal Value As String)
            m_BSB = Value
        End Set
    End Property

    Public Property AccountNo() As String
        Get
            Return m_AccountNo
        End Get
        Set(ByVal Value As String)
            m_AccountNo = Value
        End Set
    End Property

End Class
End Namespace
