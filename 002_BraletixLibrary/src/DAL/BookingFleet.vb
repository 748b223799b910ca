' Wraps the spFleetMode stored procedure for booking lookups and stores booking attachment rows.
' The three BookingFleet functions build the same filter set of machines, attachments, dates,
' site, supplier, rental type, customer and portfolio. They differ only in the @mode text they
' send and, for getOperators, an extra supplier id, and each returns the first result table.
' BookingAttachment holds one booking-attachment record in memory and can be built from a DataRow.
' Its shared InsertBookingAttachment calls an insert procedure and hands the new id and row
' version back through ByRef arguments. Calls share no state beyond the connection string read
' from Utils.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Stateless: every member is Shared and gets its own connection through SqlHelper for each call.
''' </summary>
Public Class BookingFleet
    Public Shared Function OperatedMode(ByVal MachineIDs As String, ByVal AttachmentIds As String, ByVal BookingTime As DateTime, ByVal EndBookingTime As DateTime, ByVal AttachmentSizeIDs As String, Optional ByVal siteAddressID As Long = 0,
                                Optional ByVal selectedSupplierMachineId As Long = 0, Optional ByVal selectedSupplierContactId As Long = 0, Optional ByVal RentalType As Int32 = 0, Optional ByVal customerID As Int32 = 0, Optional ByVal porfolioRequiredIds As String = "", Optional ByVal BookingId As Integer = 0) As DataTable
        ' In VB, comparing a DateTime with Nothing tests for the default value 01/01/0001 00:00,
        ' so an unset start time skips the database call entirely.
        If BookingTime = Nothing Then Return Nothing
        ' p(12) declares 13 slots, indexes 0 to 12, and the whole array is passed to the
        ' procedure, so adding a parameter means raising the bound.
        Dim p(12) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = MachineIDs

        ' Size 255 sets the maximum length sent for this parameter, while @MachineIDs has no size
        ' and takes its length from the value.
        p(1) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar, 255)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AttachmentIds

        p(2) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        p(2).Direction = ParameterDirection.Input
        ' Years up to 1900 are sent as NULL, so a start time that is set but falls before 1901
        ' reaches the procedure as no date; for example 1900-06-01 becomes DBNull.
        If BookingTime.Year > 1900 Then
            p(2).Value = BookingTime
        Else
            p(2).Value = DBNull.Value
        End If

        p(3) = New SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
        p(3).Direction = ParameterDirection.Input
        ' EndBookingTime has no early return. A default end time (year 1) fails this test and is
        ' sent as NULL, so a booking with no end date can still be queried.
        If EndBookingTime.Year > 1900 Then
            p(3).Value = EndBookingTime
        Else
            p(3).Value = DBNull.Value
        End If

        p(4) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
        p(4).Direction = ParameterDirection.Input
        p(4).Value = AttachmentSizeIDs


        p(5) = New SqlParameter("@siteAddressId", SqlDbType.BigInt)
        p(5).Direction = ParameterDirection.Input
        ' Optional ids the caller leaves out are sent as 0, not NULL.
        p(5).Value = siteAddressID

        p(6) = New SqlParameter("@selectedSupplierMachineId", SqlDbType.BigInt)
        p(6).Direction = ParameterDirection.Input
        p(6).Value = selectedSupplierMachineId

        p(7) = New SqlParameter("@selectedSupplierContactId", SqlDbType.BigInt)
        p(7).Direction = ParameterDirection.Input
        p(7).Value = selectedSupplierContactId

        p(8) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(8).Direction = ParameterDirection.Input
        ' This literal is the only value that differs from the call OperatorMode makes.
        p(8).Value = "operated"

        p(9) = New SqlParameter("@rentalType", SqlDbType.SmallInt)
        p(9).Direction = ParameterDirection.Input
        p(9).Value = RentalType

        p(10) = New SqlParameter("@customerID", SqlDbType.Int)
        p(10).Direction = ParameterDirection.Input
        p(10).Value = customerID

        p(11) = New SqlParameter("@porfolioRequiredIds", SqlDbType.VarChar)
        p(11).Direction = ParameterDirection.Input
        p(11).Value = porfolioRequiredIds

        p(12) = New SqlParameter("@BookingId", SqlDbType.Int)
        p(12).Direction = ParameterDirection.Input
        p(12).Value = BookingId

        ' Only the first result set is read; the procedure must return at least one, or Tables(0)
        ' throws.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spFleetMode", p).Tables(0)
    End Function

    Public Shared Function OperatorMode(ByVal MachineIDs As String, ByVal AttachmentIds As String, ByVal BookingTime As DateTime, ByVal EndBookingTime As DateTime, ByVal AttachmentSizeIDs As String, Optional ByVal siteAddressID As Long = 0,
                                Optional ByVal selectedSupplierMachineId As Long = 0, Optional ByVal selectedSupplierContactId As Long = 0, Optional ByVal RentalType As Int32 = 0, Optional ByVal customerID As Int32 = 0, Optional ByVal porfolioRequiredIds As String = "", Optional ByVal BookingId As Integer = 0) As DataTable
        If BookingTime = Nothing Then Return Nothing
        Dim p(12) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = MachineIDs

        p(1) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar, 255)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AttachmentIds

        p(2) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        p(2).Direction = ParameterDirection.Input
        If BookingTime.Year > 1900 Then
            p(2).Value = BookingTime
        Else
            p(2).Value = DBNull.Value
        End If

        p(3) = New SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
        p(3).Direction = ParameterDirection.Input
        If EndBookingTime.Year > 1900 Then
            p(3).Value = EndBookingTime
        Else
            p(3).Value = DBNull.Value
        End If

        p(4) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
        p(4).Direction = ParameterDirection.Input
        p(4).Value = AttachmentSizeIDs


        p(5) = New SqlParameter("@siteAddressId", SqlDbType.BigInt)
        p(5).Direction = ParameterDirection.Input
        p(5).Value = siteAddressID

        p(6) = New SqlParameter("@selectedSupplierMachineId", SqlDbType.BigInt)
        p(6).Direction = ParameterDirection.Input
        p(6).Value = selectedSupplierMachineId

        p(7) = New SqlParameter("@selectedSupplierContactId", SqlDbType.BigInt)
        p(7).Direction = ParameterDirection.Input
        p(7).Value = selectedSupplierContactId

        p(8) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(8).Direction = ParameterDirection.Input
        p(8).Value = "operator_only"

        p(9) = New SqlParameter("@rentalType", SqlDbType.SmallInt)
        p(9).Direction = ParameterDirection.Input
        p(9).Value = RentalType

        p(10) = New SqlParameter("@customerID", SqlDbType.Int)
        p(10).Direction = ParameterDirection.Input
        p(10).Value = customerID

        p(11) = New SqlParameter("@porfolioRequiredIds", SqlDbType.VarChar)
        p(11).Direction = ParameterDirection.Input
        p(11).Value = porfolioRequiredIds

        p(12) = New SqlParameter("@BookingId", SqlDbType.Int)
        p(12).Direction = ParameterDirection.Input
        p(12).Value = BookingId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spFleetMode", p).Tables(0)
    End Function

    ''' <summary>
    ''' Takes the same inputs as the other two plus SupplierId. BookingId is required here rather
    ''' than optional, and ShowAll picks between two operator modes.
    ''' </summary>
    Public Shared Function getOperators(ByVal SupplierId As Integer, ByVal BookingId As Integer, ByVal MachineIDs As String, ByVal AttachmentIds As String, ByVal BookingTime As DateTime, ByVal EndBookingTime As DateTime, ByVal AttachmentSizeIDs As String, Optional ByVal siteAddressID As Long = 0,
                                Optional ByVal selectedSupplierMachineId As Long = 0, Optional ByVal selectedSupplierContactId As Long = 0, Optional ByVal RentalType As Int32 = 0, Optional ByVal customerID As Int32 = 0, Optional ByVal porfolioRequiredIds As String = "", Optional ByVal ShowAll As Boolean = False) As DataTable
        If BookingTime = Nothing Then Return Nothing
        ' Fourteen slots, 0 to 13: one more than the other functions, for @SupplierId.
        Dim p(13) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = MachineIDs

        p(1) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar, 255)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AttachmentIds

        p(2) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        p(2).Direction = ParameterDirection.Input
        If BookingTime.Year > 1900 Then
            p(2).Value = BookingTime
        Else
            p(2).Value = DBNull.Value
        End If

        p(3) = New SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
        p(3).Direction = ParameterDirection.Input
        If EndBookingTime.Year > 1900 Then
            p(3).Value = EndBookingTime
        Else
            p(3).Value = DBNull.Value
        End If

        p(4) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
        p(4).Direction = ParameterDirection.Input
        p(4).Value = AttachmentSizeIDs


        p(5) = New SqlParameter("@siteAddressId", SqlDbType.BigInt)
        p(5).Direction = ParameterDirection.Input
        p(5).Value = siteAddressID

        p(6) = New SqlParameter("@selectedSupplierMachineId", SqlDbType.BigInt)
        p(6).Direction = ParameterDirection.Input
        p(6).Value = selectedSupplierMachineId

        p(7) = New SqlParameter("@selectedSupplierContactId", SqlDbType.BigInt)
        p(7).Direction = ParameterDirection.Input
        p(7).Value = selectedSupplierContactId

        p(8) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(8).Direction = ParameterDirection.Input
        ' ShowAll = True sends "viewall_operators", otherwise "supplier_operator"; SupplierId is
        ' sent in both cases.
        If ShowAll = True Then
            p(8).Value = "viewall_operators"
        Else
            p(8).Value = "supplier_operator"
        End If

        p(9) = New SqlParameter("@rentalType", SqlDbType.SmallInt)
        p(9).Direction = ParameterDirection.Input
        p(9).Value = RentalType

        p(10) = New SqlParameter("@customerID", SqlDbType.Int)
        p(10).Direction = ParameterDirection.Input
        p(10).Value = customerID

        p(11) = New SqlParameter("@porfolioRequiredIds", SqlDbType.VarChar)
        p(11).Direction = ParameterDirection.Input
        p(11).Value = porfolioRequiredIds

        p(12) = New SqlParameter("@BookingId", SqlDbType.Int)
        p(12).Direction = ParameterDirection.Input
        p(12).Value = BookingId

        ' Added last in the array. SqlClient matches stored procedure parameters by name, so the
        ' position in the array does not matter.
        p(13) = New SqlParameter("@SupplierId", SqlDbType.Int)
        p(13).Direction = ParameterDirection.Input
        p(13).Value = SupplierId


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spFleetMode", p).Tables(0)
    End Function
End Class

''' <summary>
''' In-memory copy of one booking attachment row, with fields matching the column names read in the
''' DataRow constructor.
''' </summary>
Public Class BookingAttachment
    Dim m_BookingAttachmentID As Integer = 0
    Dim m_BookingID As Integer = 0
    Dim m_AttachmentID As Integer = 0
    Dim m_LastUpdated As DateTime = Nothing
    Dim m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Row version bytes as returned by the database; Nothing until loaded or set.
    ''' </summary>
    Dim m_UpdateVer() As Byte = Nothing

    ''' <summary>
    ''' Leaves every field at its default: zeros, the DateTime default and a Nothing row version.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal BookingAttachmentID As Integer, ByVal BookingID As Integer, ByVal AttachmentID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
        m_BookingAttachmentID = BookingAttachmentID
        m_BookingID = BookingID
        m_AttachmentID = AttachmentID
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
    End Sub

    ''' <summary>
    ''' Every column must be present and non-null, because CInt and CType throw on DBNull; a row
    ''' with an empty UpdatedBy or UpdateVer cannot be loaded.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_BookingAttachmentID = CInt(Data("BookingAttachmentID"))
        m_BookingID = CInt(Data("BookingID"))
        m_AttachmentID = CInt(Data("AttachmentID"))
        m_LastUpdated = CType(Data("LastUpdated"), DateTime)
        m_UpdatedBy = CInt(Data("UpdatedBy"))
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -1 after logging any exception. UpdateVer and BookingAttachmentID
    ''' are overwritten from the procedure's output values only when the call succeeds, so on -1
    ''' they keep what the caller passed in.
    ''' </summary>
    Public Shared Function InsertBookingAttachment(ByVal BookingID As Integer, ByVal AttachmentID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef BookingAttachmentID As Integer, Optional ByVal Pay As Decimal = 0, Optional ByVal Charge As Decimal = 0) As Integer
        'the stored procedure for this method starts BookingAttachment_Insert
        Dim p(7) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingID

        p(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AttachmentID

        p(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = LastUpdated

        p(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = UpdatedBy

        ' Timestamp is 8 bytes. InputOutput sends the caller's value and brings back the value the
        ' procedure sets.
        p(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        p(4).Direction = ParameterDirection.InputOutput
        p(4).Value = UpdateVer

        ' Also InputOutput, so the caller's current id is sent in, and the new id is read back.
        p(5) = New SqlParameter("@BookingAttachmentID", SqlDbType.Int, 0)
        p(5).Direction = ParameterDirection.InputOutput
        p(5).Value = BookingAttachmentID

        ' Pay and Charge default to 0 and are sent as 0 when omitted.
        p(6) = New SqlParameter("@Pay", SqlDbType.Decimal)
        p(6).Direction = ParameterDirection.Input
        p(6).Value = Pay

        p(7) = New SqlParameter("@Charge", SqlDbType.Decimal)
        p(7).Direction = ParameterDirection.Input
        p(7).Value = Charge

        Try
            ' The scalar result is discarded; only the output parameters are read, and they hold
            ' their values once execution has finished.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingAttachment_Insert", p)

            UpdateVer = CType(p(4).Value, Byte())

            BookingAttachmentID = CType(p(5).Value, Integer)

            Return 0
        Catch ex As Exception
            ' The message and stack trace are logged along with the exception, and nothing is
            ' rethrown.
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function
    Public Property BookingAttachmentID() As Integer
        Get
            Return m_BookingAttachmentID
        End Get
        Set(ByVal Value As Integer)
            m_BookingAttachmentID = Value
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

    Public Property AttachmentID() As Integer
        Get
            Return m_AttachmentID
        End Get
        Set(ByVal Value As Integer)
            m_AttachmentID = Value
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
    ''' Holds the row version bytes for a later concurrency check; the array reference is stored as
    ''' given.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value() As Byte)
            m_UpdateVer = Value
        End Set
    End Property

End Class
End Namespace
