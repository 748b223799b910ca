Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Imports Braletix.Library.Errors

Namespace DAL

''' <summary>
''' Contains methods and properties pertaining to the Booking table. BookingExtended builds on it.
''' Columns and stored procedure parameters carry the property names.
''' </summary>
Public Class Booking

#Region " Constructors "

    ''' <summary>
    ''' Leaves each property at its initializer or type default: empty strings, 0, False,
    ''' DateTime.MinValue for the two DateTime properties, and Nothing for DepotTime.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the properties from the row's columns of the same name. A column that the row lacks or
    ''' that holds DBNull leaves the property at its default, so rows from the wider Booking_SelectAll
    ''' procedures fit as well.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' Field returns Object, so each assignment converts at run time to the property's type. A
        ' value that cannot convert, such as non-numeric text for an Integer, throws
        ' InvalidCastException and the constructor fails.
        BookingID = Field(Data, "BookingID", 0)
        DPICheck = Field(Data, "DPICheck", False)
        DPICertNumber = Field(Data, "DPICertNumber", "")
        CustomerID = Field(Data, "CustomerID", 0)
        CustomerAbbreviation = Field(Data, "CustomerAbbreviation", "")
        SupplierID = Field(Data, "SupplierID", 0)
        SupplierContactID = Field(Data, "SupplierContactID", 0)
        InvNum = Field(Data, "InvNum", "")
        CustOrderNum = Field(Data, "CustOrderNum", "")
        DocketNum = Field(Data, "DocketNum", "")
        ' A missing or DBNull time gives Nothing, which converts to DateTime.MinValue, so callers
        ' get a date rather than an absent value.
        BookingTime = Field(Data, "BookingTime", Nothing)
        BookingDate = Field(Data, "BookingDate", Nothing)
        IsLot = Field(Data, "IsLot", False)
        StreetNum = Field(Data, "StreetNum", "")
        StreetName = Field(Data, "StreetName", "")
        StreetType = Field(Data, "StreetType", "")
        Suburb = Field(Data, "Suburb", "")
        State = Field(Data, "State", 0)
        UBDRef = Field(Data, "UBDRef", "")
        CustomerContactID = Field(Data, "CustomerContactID", 0)
        ' EstDuration and ActualDuration are Double, so a decimal column converts to the nearest
        ' Double.
        EstDuration = Field(Data, "EstDuration", 0)
        ActualDuration = Field(Data, "ActualDuration", 0)
        PaymentTypeID = Field(Data, "PaymentTypeID", 0)
        PaymentNotes = Field(Data, "PaymentNotes", "")
        DumpSiteID = Field(Data, "DumpSiteID", 0)
        SMSExtraInformation = Field(Data, "SMSExtraInformation", "")
        Notes = Field(Data, "Notes", "")
        BookingConfirmed = Field(Data, "BookingConfirmed", False)
        BookingCancelled = Field(Data, "BookingCancelled", False)
        WorkCompleted = Field(Data, "WorkCompleted", False)
        CODCollected = Field(Data, "CODCollected", False)
        IsArchived = Field(Data, "IsArchived", False)
        SupplierMachineID = Field(Data, "SupplierMachineID", 0)
        ' The stored integer converts to the enum without a range check, so a number outside the
        ' enum's members is kept as it is.
        RentalType = Field(Data, "RentalType", 0)
        WorkOrderNumber = Field(Data, "WorkOrderNumber", "")
        ToBeConfirmed = Field(Data, "ToBeConfirmed", False)
        RateTypeID = Field(Data, "RateTypeID", 0)
        Rate = Field(Data, "Rate", "")
        JobMode = Field(Data, "JobMode", 0)
        SiteAddressID = Field(Data, "SiteAddressID", 0)
        ConfirmedHours = Field(Data, "ConfirmedHours", 0)
        isOverrideSupplierRate = Field(Data, "isOverrideSupplierRate", False)
        OverrideSupplierRate = Field(Data, "OverrideSupplierRate", 0)
        InternalJobNumber = Field(Data, "InternalJobNumber", "")
        isSingleLine = Field(Data, "isSingleLine", False)
        TransportationRequired = Field(Data, "TransportationRequired", False)
        ModifiedNotes = Field(Data, "ModifiedNotes", "")
        CornerStreetType = Field(Data, "CornerStreetType", "")
        CornerStreetName = Field(Data, "CornerStreetName", "")
        hasCorner = Field(Data, "hasCorner", False)
        CustJobNumber = Field(Data, "CustJobNumber", "")
        SalesPersonID = Field(Data, "SalesPersonID", 0)
        ' DepotTime is Date?, so here Nothing stays Nothing, unlike BookingTime and BookingDate
        ' above.
        DepotTime = Field(Data, "DepotTime", Nothing)
        SiteAddressContactId = Field(Data, "SiteAddressContactId", 0)
        MachineID = Field(Data, "MachineID", 0)
        isNightShift = Field(Data, "isNightShift", False)
        WorkDescription = Field(Data, "WorkDescription", "")
        ' The charges are Decimal; Field's default 0 is an Integer that converts to a Decimal
        ' zero.
        WeeklyCharge = Field(Data, "WeeklyCharge", 0)
        DailyCharge = Field(Data, "DailyCharge", 0)
        MonthlyCharge = Field(Data, "MonthlyCharge", 0)
        PaymentDays = Field(Data, "PaymentDays", 0)
        ' AddedBy is only read here. InsertBooking sends the user under this name from its UserID
        ' argument, while UpdateBooking sends it as UpdatedBy, which no property holds.
        AddedBy = Field(Data, "AddedBy", 0)
    End Sub

    ''' <summary>
    ''' Returns the raw column value unconverted, leaving the conversion to the caller's assignment.
    ''' DefaultValue is returned as given, e.g. 0 for an absent SupplierID.
    ''' </summary>
    Private Shared Function Field(ByVal Data As DataRow, ByVal ColumnName As String, ByVal DefaultValue As Object) As Object
        ' OrElse short-circuits, so a missing column is never indexed; reading Data(ColumnName)
        ' for a column the table lacks would throw ArgumentException.
        If Not Data.Table.Columns.Contains(ColumnName) OrElse TypeOf Data(ColumnName) Is DBNull Then Return DefaultValue
        Return Data(ColumnName)
    End Function

#End Region

#Region " Shared Methods "

    ''' <summary>
    ''' Returns a single Booking based on its primary key; Nothing when no row matches or on error.
    ''' </summary>
    Public Shared Function SelectBooking(ByVal BookingID As Integer) As Booking
        ' Size 0 has no effect here, because an Int parameter has a fixed size.
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingID

        Try
            ' Sits inside Try, so a connection or procedure error is logged below rather than
            ' thrown to the caller.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_Select", args)
            ' No dataset, no table or no row returns Nothing, the same value an exception gives,
            ' so Nothing alone does not say which of these happened.
            If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            ' Only the first row of the first table is read; the DataRow constructor fills the
            ' properties by column name.
            Return New Booking(ds.Tables(0).Rows(0))
        Catch ex As Exception
            ' The exception is logged with its stack trace and not rethrown; control falls through
            ' to Return Nothing.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Inserts a Booking record; the new key comes back in newBookingID. Returns 0 on success and
    ''' -1 on error.
    ''' </summary>
    Public Shared Function InsertBooking(ByVal DPICheck As Boolean, ByVal DPICertNumber As String, ByVal CustomerID As Integer, ByVal CustomerAbbreviation As String, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal InvNum As String, ByVal CustOrderNum As String, ByVal DocketNum As String, ByVal BookingTime As DateTime,
                                         ByVal BookingDate As DateTime, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal CustomerContactID As Integer, ByVal EstDuration As Double, ByVal ActualDuration As Double,
                                         ByVal PaymentTypeID As Integer, ByVal PaymentNotes As String, ByVal DumpSiteID As Integer, ByVal SMSExtraInformation As String, ByVal Notes As String, ByVal BookingConfirmed As Boolean, ByVal BookingCancelled As Boolean, ByVal WorkCompleted As Boolean, ByVal CODCollected As Boolean,
                                         ByVal IsArchived As Boolean, ByVal SupplierMachineID As Integer, ByVal RentalType As BookingExtended.RentalTypeEnum, ByVal WorkOrderNumber As String, ByVal ToBeConfirmed As Boolean, ByVal RateTypeID As Integer, ByVal Rate As String, ByVal JobMode As BookingExtended.JobMode, ByVal SiteAddressID As Integer, ByVal ConfirmedHours As Double, ByRef newBookingID As Integer, ByVal isOverrideSupplierRate As Boolean, ByVal OverrideSupplierRate As Decimal, ByVal InternalJobNumber As String, ByVal isSingleLine As Boolean, ByVal TransportationRequired As Boolean, ByVal CornerStreetType As String, ByVal CornerStreetName As String, ByVal hasCorner As Boolean,
                                         ByVal CustJobNumber As String, ByVal SalesPersonID As Integer, ByVal MachineID As Integer, ByVal DepotTime As Date?, ByVal WorkDescription As String, ByVal SiteAddressContactId As Integer, ByVal isNightShift As Boolean, ByVal WeeklyCharge As Decimal, ByVal DailyCharge As Decimal, ByVal PaymentDays As Integer, ByVal UserID As Integer, ByVal MonthlyCharge As Decimal) As Integer
        ' Names alternate with values. BookingID is the first pair, so it lands in args(0), and
        ' the value it sends is whatever newBookingID holds on entry. Enums go through CInt so the
        ' parameter gets a plain integer. A DepotTime without a value boxes to Nothing and is sent
        ' as DBNull.
        Dim args As SqlParameter() = FieldParameters(New Object() {"BookingID", newBookingID, "DPICheck", DPICheck, "DPICertNumber", DPICertNumber, "CustomerID", CustomerID, "CustomerAbbreviation", CustomerAbbreviation, "SupplierID", SupplierID, "SupplierContactID", SupplierContactID,
            "InvNum", InvNum, "CustOrderNum", CustOrderNum, "DocketNum", DocketNum, "BookingTime", BookingTime, "BookingDate", BookingDate, "IsLot", IsLot, "StreetNum", StreetNum, "StreetName", StreetName, "StreetType", StreetType, "Suburb", Suburb, "State", State,
            "UBDRef", UBDRef, "CustomerContactID", CustomerContactID, "EstDuration", EstDuration, "ActualDuration", ActualDuration, "PaymentTypeID", PaymentTypeID, "PaymentNotes", PaymentNotes, "DumpSiteID", DumpSiteID, "SMSExtraInformation", SMSExtraInformation,
            "Notes", Notes, "BookingConfirmed", BookingConfirmed, "BookingCancelled", BookingCancelled, "WorkCompleted", WorkCompleted, "CODCollected", CODCollected, "IsArchived", IsArchived, "SupplierMachineID", SupplierMachineID, "RentalType", CInt(RentalType),
            "WorkOrderNumber", WorkOrderNumber, "ToBeConfirmed", ToBeConfirmed, "RateTypeID", RateTypeID, "Rate", Rate, "JobMode", CInt(JobMode), "SiteAddressID", SiteAddressID, "ConfirmedHours", ConfirmedHours, "isOverrideSupplierRate", isOverrideSupplierRate,
            "OverrideSupplierRate", OverrideSupplierRate, "InternalJobNumber", InternalJobNumber, "isSingleLine", isSingleLine, "TransportationRequired", TransportationRequired, "CornerStreetType", CornerStreetType, "CornerStreetName", CornerStreetName,
            "hasCorner", hasCorner, "CustJobNumber", CustJobNumber, "SalesPersonID", SalesPersonID, "MachineID", MachineID, "DepotTime", DepotTime, "WorkDescription", WorkDescription, "SiteAddressContactId", SiteAddressContactId, "isNightShift", isNightShift,
            "WeeklyCharge", WeeklyCharge, "DailyCharge", DailyCharge, "MonthlyCharge", MonthlyCharge, "PaymentDays", PaymentDays, "AddedBy", UserID})
        ' Relies on BookingID being the first pair: InputOutput lets the procedure write the new
        ' key back into this parameter.
        args(0).Direction = ParameterDirection.InputOutput

        Try
            ' Parameters bind to a stored procedure by name, not position, so the pair order need
            ' not match the procedure's declaration. Only the BookingID-first rule matters.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Insert", args)
            ' When the procedure leaves the output as DBNull, newBookingID keeps its entry value
            ' and the method still returns 0.
            If Not TypeOf args(0).Value Is DBNull Then newBookingID = CInt(args(0).Value)
            ' 0 means the procedure ran without raising an error.
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        ' Reached only after a logged exception. newBookingID is then unchanged, because it is set
        ' only after the call succeeds.
        Return -1
    End Function

    ''' <summary>
    ''' Updates a Booking record. Returns 0 on success and -1 on error.
    ''' </summary>
    Public Shared Function UpdateBooking(ByVal BookingID As Integer, ByVal DPICheck As Boolean, ByVal DPICertNumber As String, ByVal CustomerID As Integer, ByVal CustomerAbbreviation As String, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal InvNum As String, ByVal CustOrderNum As String, ByVal DocketNum As String,
                                         ByVal BookingTime As DateTime, ByVal BookingDate As DateTime, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal CustomerContactID As Integer, ByVal EstDuration As Double, ByVal ActualDuration As Double,
                                         ByVal PaymentTypeID As Integer, ByVal PaymentNotes As String, ByVal DumpSiteID As Integer, ByVal SMSExtraInformation As String, ByVal Notes As String, ByVal BookingConfirmed As Boolean, ByVal BookingCancelled As Boolean, ByVal WorkCompleted As Boolean, ByVal CODCollected As Boolean,
                                         ByVal IsArchived As Boolean, ByVal SupplierMachineID As Integer, ByVal RentalType As BookingExtended.RentalTypeEnum, ByVal WorkOrderNumber As String, ByVal ToBeConfirmed As Boolean, ByVal RateTypeID As Integer, ByVal Rate As String, ByVal JobMode As BookingExtended.JobMode, ByVal SiteAddressID As Integer, ByVal ConfirmedHours As Double, ByVal isOverrideSupplierRate As Boolean, ByVal OverrideSupplierRate As Decimal, ByVal InternalJobNumber As String, ByVal isSingleLine As Boolean, ByVal TransportationRequired As Boolean, ByVal ModifiedNotes As String, ByVal CornerStreetType As String, ByVal CornerStreetName As String, ByVal hasCorner As Boolean,
                                         ByVal CustJobNumber As String, ByVal SalesPersonID As Integer, ByVal DepotTime As Date?, ByVal SiteAddressContactId As Integer, ByVal MachineID As Integer, ByVal isNightShift As Boolean, ByVal WorkDescription As String, ByVal WeeklyCharge As Decimal, ByVal DailyCharge As Decimal, ByVal PaymentDays As Integer, ByVal UserID As Integer, ByVal MonthlyCharge As Decimal) As Integer
        ' Built as in InsertBooking, except that every parameter stays input, ModifiedNotes is
        ' included, and the user goes as UpdatedBy instead of AddedBy.
        Dim args As SqlParameter() = FieldParameters(New Object() {"BookingID", BookingID, "DPICheck", DPICheck, "DPICertNumber", DPICertNumber, "CustomerID", CustomerID, "CustomerAbbreviation", CustomerAbbreviation, "SupplierID", SupplierID, "SupplierContactID", SupplierContactID,
            "InvNum", InvNum, "CustOrderNum", CustOrderNum, "DocketNum", DocketNum, "BookingTime", BookingTime, "BookingDate", BookingDate, "IsLot", IsLot, "StreetNum", StreetNum, "StreetName", StreetName, "StreetType", StreetType, "Suburb", Suburb, "State", State,
            "UBDRef", UBDRef, "CustomerContactID", CustomerContactID, "EstDuration", EstDuration, "ActualDuration", ActualDuration, "PaymentTypeID", PaymentTypeID, "PaymentNotes", PaymentNotes, "DumpSiteID", DumpSiteID, "SMSExtraInformation", SMSExtraInformation,
            "Notes", Notes, "BookingConfirmed", BookingConfirmed, "BookingCancelled", BookingCancelled, "WorkCompleted", WorkCompleted, "CODCollected", CODCollected, "IsArchived", IsArchived, "SupplierMachineID", SupplierMachineID, "RentalType", CInt(RentalType),
            "WorkOrderNumber", WorkOrderNumber, "ToBeConfirmed", ToBeConfirmed, "RateTypeID", RateTypeID, "Rate", Rate, "JobMode", CInt(JobMode), "SiteAddressID", SiteAddressID, "ConfirmedHours", ConfirmedHours, "isOverrideSupplierRate", isOverrideSupplierRate,
            "OverrideSupplierRate", OverrideSupplierRate, "InternalJobNumber", InternalJobNumber, "isSingleLine", isSingleLine, "TransportationRequired", TransportationRequired, "ModifiedNotes", ModifiedNotes, "CornerStreetType", CornerStreetType, "CornerStreetName", CornerStreetName,
            "hasCorner", hasCorner, "CustJobNumber", CustJobNumber, "SalesPersonID", SalesPersonID, "DepotTime", DepotTime, "SiteAddressContactId", SiteAddressContactId, "MachineID", MachineID, "isNightShift", isNightShift, "WorkDescription", WorkDescription,
            "WeeklyCharge", WeeklyCharge, "DailyCharge", DailyCharge, "MonthlyCharge", MonthlyCharge, "PaymentDays", PaymentDays, "UpdatedBy", UserID})

        Try
            ' The affected-row count that ExecuteNonQuery returns is discarded, so 0 does not show
            ' whether any row matched BookingID.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update", args)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        ' Reached only after a logged exception.
        Return -1
    End Function

    ''' <summary>
    ''' Turns name, value pairs into input parameters named "@" + name; Nothing goes as DBNull.
    ''' </summary>
    Private Shared Function FieldParameters(ByVal NamesAndValues() As Object) As SqlParameter()
        ' Makes one parameter per name-value pair, with Length \ 2 slots. For example, 6 items
        ' give args(0 To 2), and 7 items also give three, because the integer division drops the
        ' trailing name.
        Dim args((NamesAndValues.Length \ 2) - 1) As SqlParameter
        For i As Integer = 0 To args.Length - 1
            ' The value is typed Object, so the (name, value) constructor is used and the SQL type
            ' is inferred from the value's .NET type. Nothing is swapped for DBNull.Value because
            ' a parameter whose Value is Nothing is treated as not supplied.
            args(i) = New SqlParameter("@" & CStr(NamesAndValues(2 * i)), If(NamesAndValues(2 * i + 1), DBNull.Value))
            args(i).Direction = ParameterDirection.Input
        Next
        Return args
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' The shared InsertBooking does not set this; the new key reaches callers only through its
    ''' ByRef newBookingID.
    ''' </summary>
    Public Property BookingID As Integer
    Public Property DPICheck As Boolean
    ''' <summary>
    ''' String properties start as empty strings, matching the constructor's defaults for absent
    ''' columns. So neither a new nor a loaded instance holds Nothing text unless a caller sets it.
    ''' </summary>
    Public Property DPICertNumber As String = ""
    Public Property CustomerID As Integer
    Public Property CustomerAbbreviation As String = ""
    Public Property SupplierID As Integer
    Public Property SupplierContactID As Integer
    Public Property InvNum As String = ""
    Public Property CustOrderNum As String = ""
    Public Property DocketNum As String = ""
    ''' <summary>
    ''' Plain DateTime, so a value is always sent for these two; only DepotTime can go to the
    ''' procedures as DBNull.
    ''' </summary>
    Public Property BookingTime As DateTime
    Public Property BookingDate As DateTime
    Public Property IsLot As Boolean
    Public Property StreetNum As String = ""
    Public Property StreetName As String = ""
    Public Property StreetType As String = ""
    Public Property Suburb As String = ""
    Public Property State As Integer
    Public Property UBDRef As String = ""
    Public Property CustomerContactID As Integer
    Public Property EstDuration As Double
    Public Property ActualDuration As Double
    Public Property PaymentTypeID As Integer
    Public Property PaymentNotes As String = ""
    Public Property DumpSiteID As Integer
    Public Property SMSExtraInformation As String = ""
    Public Property Notes As String = ""
    Public Property BookingConfirmed As Boolean
    Public Property BookingCancelled As Boolean
    Public Property WorkCompleted As Boolean
    Public Property CODCollected As Boolean
    Public Property IsArchived As Boolean
    Public Property SupplierMachineID As Integer
    ''' <summary>
    ''' Held as the enum but stored as an integer: the row constructor converts from the column, and
    ''' both save methods cast their argument with CInt.
    ''' </summary>
    Public Property RentalType As BookingExtended.RentalTypeEnum
    Public Property WorkOrderNumber As String = ""
    Public Property ToBeConfirmed As Boolean
    Public Property RateTypeID As Integer
    Public Property Rate As String = ""
    ''' <summary>
    ''' Typed by an enum nested in BookingExtended; it converts the same way as RentalType.
    ''' </summary>
    Public Property JobMode As BookingExtended.JobMode
    Public Property SiteAddressID As Integer
    Public Property ConfirmedHours As Double
    Public Property isOverrideSupplierRate As Boolean
    Public Property OverrideSupplierRate As Decimal
    Public Property InternalJobNumber As String = ""
    Public Property isSingleLine As Boolean
    Public Property TransportationRequired As Boolean
    ''' <summary>
    ''' Loaded from rows and sent by UpdateBooking; InsertBooking takes no ModifiedNotes argument.
    ''' </summary>
    Public Property ModifiedNotes As String = ""
    Public Property CornerStreetType As String = ""
    Public Property CornerStreetName As String = ""
    Public Property hasCorner As Boolean
    Public Property CustJobNumber As String = ""
    Public Property SalesPersonID As Integer
    Public Property DepotTime As Date?
    Public Property SiteAddressContactId As Integer
    Public Property MachineID As Integer
    Public Property isNightShift As Boolean
    Public Property WorkDescription As String = ""
    ''' <summary>
    ''' The three charges and OverrideSupplierRate are Decimal, and both save methods pass them on
    ''' as decimal parameters.
    ''' </summary>
    Public Property WeeklyCharge As Decimal
    Public Property DailyCharge As Decimal
    Public Property MonthlyCharge As Decimal
    Public Property PaymentDays As Integer
    Public Property AddedBy As Integer

#End Region

End Class

End Namespace
