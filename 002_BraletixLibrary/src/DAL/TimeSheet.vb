' Maps timesheet records held in SQL Server to objects and back, running stored procedures through
' SqlHelper. Query results arrive as DataSets, and the DataRow constructor turns one row into an
' object, filling nullable columns with defaults and deriving the supplier from the operator. The
' list and single-record selectors build their objects through that constructor. Save sends plain
' values as parameters and writes the stored row's id back into its ByRef argument. Pay periods
' are stored as small integers, so the enum's numeric values must match what the database holds.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class TimeSheet

#Region " Private Variables "

    Private m_Id As Long = 0
    Private m_OperatorID As Integer = 0
    Private m_WeekStartDate As Date = Nothing
    Private m_DateEntered As Date = Nothing
    Private m_AddedBy As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a Date gives its default value, midnight on 1 January of year 1, and
    ''' the DataRow constructor keeps that value when DateModified is DBNull.
    ''' </summary>
    Private m_DateModified As Date = Nothing
    Private m_ModifiedBy As Integer = 0
    Private m_SupplierID As Integer = 0
    Private m_isExportReady As Boolean = False
    ''' <summary>
    ''' Left unassigned, this field takes the enum's zero value, Weekly.
    ''' </summary>
    Private m_PayPeriod As TimeSheetPayPeriods

#End Region

#Region " Constructors "

    Public Sub New()

        ' Creates a new record

    End Sub

    ''' <summary>
    ''' Values are copied as given, but SupplierID is derived rather than passed in; it stays 0 when
    ''' OperatorID is not positive or no contact is found.
    ''' </summary>
    Public Sub New(ByVal Id As Long, ByVal OperatorID As Integer, ByVal WeekStartDate As Date,
                   ByVal DateEntered As Date, ByVal AddedBy As Integer, ByVal DateModified As Date,
                   ByVal ModifiedBy As Integer, ByVal PayPeriod As TimeSheetPayPeriods,
                    ByVal isExportReady As Boolean)

        ' Creates a new TimeSheet object using the data provided

        m_Id = Id
        m_OperatorID = OperatorID
        m_WeekStartDate = WeekStartDate
        m_DateEntered = DateEntered
        m_AddedBy = AddedBy
        m_DateModified = DateModified
        m_ModifiedBy = ModifiedBy
        m_SupplierID = 0
        m_PayPeriod = PayPeriod
        m_isExportReady = isExportReady

        ' A non-positive operator id skips the lookup, so an object built with OperatorID 0 sends
        ' no query.
        If OperatorID > 0 Then

            Dim Contact As Braletix.Library.DAL.SupplierContact

            Contact = Braletix.Library.DAL.SupplierContact.SelectSupplierContact(OperatorID)

            If Contact IsNot Nothing Then
                m_SupplierID = Contact.SupplierID
            End If

        End If

    End Sub

    ''' <summary>
    ''' Column names must match the procedures' result sets; a missing column, or DBNull in Id,
    ''' OperatorID, WeekStartDate, DateEntered or AddedBy, makes the assignment throw.
    ''' </summary>
    Public Sub New(ByVal Data As System.Data.DataRow)

        ' Creates a new TimeSheet object using the data from the DataRow

        m_Id = Data("Id")
        m_OperatorID = Data("OperatorID")
        m_WeekStartDate = Data("WeekStartDate")
        m_DateEntered = Data("DateEntered")
        m_AddedBy = Data("AddedBy")

        ' DBNull leaves the audit fields at their defaults, so DateModified reads as Date's
        ' minimum and ModifiedBy reads as 0.
        If Not TypeOf Data("DateModified") Is DBNull Then
            m_DateModified = Data("DateModified")
        End If

        If Not TypeOf Data("ModifiedBy") Is DBNull Then
            m_ModifiedBy = Data("ModifiedBy")
        End If

        m_SupplierID = 0

        ' This reads the property set from the row above, and every object built here costs one
        ' extra contact lookup, so SelectAllAsListTimeSheet makes one lookup per record.
        If OperatorID > 0 Then

            Dim Contact As Braletix.Library.DAL.SupplierContact

            Contact = Braletix.Library.DAL.SupplierContact.SelectSupplierContact(OperatorID)

            If Contact IsNot Nothing Then
                m_SupplierID = Contact.SupplierID
            End If

        End If

        ' A DBNull PayPeriod falls back to Weekly; otherwise the stored integer becomes the enum
        ' value, so 2 becomes Monthly, and a number outside 0 to 2 is kept as an unnamed enum
        ' value.
        m_PayPeriod = TimeSheetPayPeriods.Weekly
        If Not TypeOf Data("PayPeriod") Is DBNull Then
            m_PayPeriod = CInt(Data("PayPeriod"))
        End If

        m_isExportReady = False
        If Not TypeOf Data("isExportReady") Is DBNull Then
            m_isExportReady = Data("isExportReady")
        End If

    End Sub

#End Region

#Region " Public Properties "

    Public Property Id() As Long
        Get
            Return m_Id
        End Get
        Set(ByVal value As Long)
            m_Id = value
        End Set
    End Property

    Public Property isExportReady() As Boolean
        Get
            Return m_isExportReady
        End Get
        Set(ByVal value As Boolean)
            m_isExportReady = value
        End Set
    End Property
    Public Property OperatorID() As Integer
        Get
            Return m_OperatorID
        End Get
        Set(ByVal value As Integer)
            m_OperatorID = value
        End Set
    End Property

    Public Property SupplierID() As Integer
        Get
            Return m_SupplierID
        End Get
        Set(ByVal value As Integer)
            m_SupplierID = value
        End Set
    End Property

    Public Property WeekStartDate() As Date
        Get
            Return m_WeekStartDate
        End Get
        Set(ByVal value As Date)
            m_WeekStartDate = value
        End Set
    End Property

    Public Property DateEntered() As Date
        Get
            Return m_DateEntered
        End Get
        Set(ByVal value As Date)
            m_DateEntered = value
        End Set
    End Property

    Public Property AddedBy() As Integer
        Get
            Return m_AddedBy
        End Get
        Set(ByVal value As Integer)
            m_AddedBy = value
        End Set
    End Property

    Public Property DateModified() As Date
        Get
            Return m_DateModified
        End Get
        Set(ByVal value As Date)
            m_DateModified = value
        End Set
    End Property

    Public Property ModifiedBy() As Integer
        Get
            Return m_ModifiedBy
        End Get
        Set(ByVal value As Integer)
            m_ModifiedBy = value
        End Set
    End Property

    Public Property PayPeriod() As TimeSheetPayPeriods
        Get
            Return m_PayPeriod
        End Get
        Set(ByVal value As TimeSheetPayPeriods)
            m_PayPeriod = value
        End Set
    End Property

#End Region

#Region " Shared Methods "

    ''' <summary>
    ''' Any exception, including a connection failure, is caught, and the method returns Nothing, so
    ''' callers test for Nothing rather than catching errors.
    ''' </summary>
    Public Shared Function SelectAllTimeSheet() As System.Data.DataSet

        ' Return all TimeSheet records

        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TimeSheet_SelectAll", Nothing)
        Catch ex As System.Exception
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' An empty table gives an empty list, but if the query or any row's conversion throws, the
    ''' partly built list is dropped and Nothing is returned.
    ''' </summary>
    Public Shared Function SelectAllAsListTimeSheet() As List(Of TimeSheet)

        ' Return all TimeSheet records as generic list
        Dim lstOfTimeSheets As New List(Of TimeSheet)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TimeSheet_SelectAll", Nothing)

            For Each dr As DataRow In ds.Tables(0).Rows
                lstOfTimeSheets.Add(New Braletix.Library.DAL.TimeSheet(dr))
            Next

            Return lstOfTimeSheets

        Catch ex As System.Exception
        End Try

        Return Nothing

    End Function
    Public Shared Function SelectTimeSheet(ByVal Id As Long) As TimeSheet

        ' Select a single TimeSheet

        Dim Parameters(0) As SqlClient.SqlParameter

        ' Size 8 is the byte width of BIGINT, matching the Long id.
        Parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 8)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = Id


        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TimeSheet_Select", Parameters)

        ' A missing record ends in Nothing, and a failed query passes its exception to the
        ' caller.
        If ds Is Nothing Then
            Return Nothing
        End If

        If ds.Tables.Count < 1 Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        End If

        ' When the procedure returns several rows, only the first is used.
        Return New TimeSheet(ds.Tables(0).Rows(0))

    End Function
    ''' <summary>
    ''' Returns the first row that spGetTimeSheetPeriod gives for the date; there is no Try or row
    ''' check here, so a failed query or an empty result raises an exception to the caller.
    ''' </summary>
    Public Shared Function getCurrentPeriodByDate(ByVal cuurentDate As Date) As DataRow
        Dim Parameters(0) As SqlClient.SqlParameter
        Parameters(0) = New SqlClient.SqlParameter("@date", SqlDbType.DateTime)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = cuurentDate
        Dim Tsh As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spGetTimeSheetPeriod", Parameters)
        Return Tsh.Tables(0).Rows(0)
    End Function
    ''' <summary>
    ''' Returns 0 whenever the procedure runs without an exception and -1 on any exception; the 0
    ''' does not show whether a row existed, and ExecuteScalar's result is ignored.
    ''' </summary>
    Public Shared Function DeleteTimeSheet(ByVal Id As Long) As Integer

        ' Delete a TimeSheet

        Dim Parameters(0) As SqlClient.SqlParameter

        Parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 8)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = Id

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "TimeSheet_Delete", Parameters)

            Return 0
        Catch ex As System.Exception
        End Try

        Return -1

    End Function

    Public Shared Sub save(ByVal OperatorID As Integer, ByVal PeriodStartDate As Date,
                            ByVal userId As Integer, ByVal PayPeriod As TimeSheetPayPeriods,
                            ByRef Id As Long, ByVal isExportReady As Boolean)

        Dim Parameters(5) As SqlClient.SqlParameter

        Parameters(0) = New SqlClient.SqlParameter("@OperatorID", SqlDbType.Int, 4)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = OperatorID

        ' The period start goes in as @WeekStartDate with SqlDbType.Date, so only the date part is
        ' sent and any time of day is dropped.
        Parameters(1) = New SqlClient.SqlParameter("@WeekStartDate", SqlDbType.Date, 3)
        Parameters(1).Direction = ParameterDirection.Input
        Parameters(1).Value = PeriodStartDate

        Parameters(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int, 4)
        Parameters(2).Direction = ParameterDirection.Input
        Parameters(2).Value = userId

        Parameters(3) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 8)
        Parameters(3).Direction = ParameterDirection.Input
        Parameters(3).Value = Id

        ' The enum is sent as its integer value, the same number the DataRow constructor converts
        ' back.
        Parameters(4) = New SqlClient.SqlParameter("@PayPeriod", SqlDbType.SmallInt)
        Parameters(4).Direction = ParameterDirection.Input
        Parameters(4).Value = PayPeriod

        Parameters(5) = New SqlClient.SqlParameter("@isExportReady", SqlDbType.Bit)
        Parameters(5).Direction = ParameterDirection.Input
        Parameters(5).Value = isExportReady

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_TimeSheet", Parameters)

        ' The column is read as "id"; column names in a DataTable match case-insensitively, so
        ' this also finds a column named Id.
        Id = ds.Tables(0).Rows(0)("id")

    End Sub
#End Region

#Region "PayPeriods"
    ''' <summary>
    ''' These numbers are what the PayPeriod column stores, so renumbering a member would make
    ''' existing rows load as a different period.
    ''' </summary>
    Public Enum TimeSheetPayPeriods
        Weekly = 0
        Fortnightly = 1
        Monthly = 2
    End Enum
#End Region

End Class
End Namespace
