' Holds the crane-specific settings of one booking and moves them to and from the database. The
' BookingId constructor loads one row through spCraneJob with mode "get" and fills the private
' fields behind the public properties. Callers then edit the properties and pass the object to
' save, which writes every field through Save_CraneJob. Shared helpers call spCraneJob with other
' modes to copy a crane job between bookings, change one status field, and list travel options or
' assets. The loader defaults several columns when they are missing, and save sends zero depot and
' type-of-work IDs as NULL.
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Security.Cryptography

Namespace DAL
Public Class CraneJob
    Public Shared Sub copyCraneJob(ByVal fromBookingId As Integer, ByVal toBookingId As Integer, ByVal copySafeNote As Boolean, ByVal copySafeList As Boolean, ByVal copyFleetNote As Boolean, ByVal userId As Integer)
        Dim params(6) As SqlParameter

        'spCraneJob
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "copy"

        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = fromBookingId

        params(2) = New SqlParameter("@Id1", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = toBookingId

        params(3) = New SqlParameter("@copySafeNote", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = copySafeNote

        params(4) = New SqlParameter("@userId", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = userId

        params(5) = New SqlParameter("@copySafeList", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = copySafeList

        params(6) = New SqlParameter("@copyFleetNote", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = copyFleetNote
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneJob", params)

    End Sub


    ''' <summary>
    ''' Returns the first result table, or Nothing when the procedure returns no tables, so callers
    ''' must check for Nothing. An empty table is still returned as a table.
    ''' </summary>
    Public Shared Function TravelOptions() As DataTable
        Dim params(0) As SqlParameter

        'spCraneJob
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "travel_options"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneJob", params)
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Stored as its integer value. save sends CInt(WorkingMode) as a SmallInt, and the loader
    ''' assigns the Crane_WorkingMode column straight into the enum, so a stored number that matches
    ''' no member still loads without error.
    ''' </summary>
    Public Enum CraneWorkingMode
        NA = 0
        Day = 1
        Night = 2
        DoNotUpdate = 999
    End Enum

    Private m_RequirePaperWork As Integer
    Private m_JobChecked As Integer
    Private m_LiftingGearRequired As Integer
    Private m_LiftStudyRequired As Integer
    ''' <summary>
    ''' These two start at 0. The loader also resets the traffic-control value to 0 before reading
    ''' its optional column, while TravelOption is read from a column without a guard.
    ''' </summary>
    Private m_TravelOption As Integer = 0
    Private m_TrafficControlRequired As Integer = 0
    Private m_isNotChargeable As Boolean
    Private m_isCraneSetupComplete As Boolean
    Private m_WorkingMode As CraneWorkingMode

    ''' <summary>
    ''' Held as a Long, but the loading constructor binds it as a 4-byte Int while save binds it as
    ''' BigInt. Only IDs within Integer range can therefore be loaded.
    ''' </summary>
    Private mBookingID As Long
    Private mAccountingPackageId As Integer
    Private _mDepotID As Long
    ''' <summary>
    ''' A public property with a field-style name. DepotID below reads and writes this same value as
    ''' an Integer, so a Long beyond Integer range overflows when read through DepotID.
    ''' </summary>
    Public Property mDepotID() As Long
        Get
            Return _mDepotID
        End Get
        Set(ByVal value As Long)
            _mDepotID = value
        End Set
    End Property

    Private _Crane_LargestCraneSize As Integer
    Public Property Crane_LargestCraneSize() As Integer
        Get
            Return _Crane_LargestCraneSize
        End Get
        Set(ByVal value As Integer)
            _Crane_LargestCraneSize = value
        End Set
    End Property

    Private _SafetyNotes As String
    Public Property SafetyNotes() As String
        Get
            Return _SafetyNotes
        End Get
        Set(ByVal value As String)
            _SafetyNotes = value
        End Set
    End Property

    Private _Crane_ChargeLiftStudy As Integer
    Public Property Crane_ChargeLiftStudy() As Integer
        Get
            Return _Crane_ChargeLiftStudy
        End Get
        Set(ByVal value As Integer)
            _Crane_ChargeLiftStudy = value
        End Set
    End Property

    Private _FleetNotes As String
    Public Property FleetNotes() As String
        Get
            Return _FleetNotes
        End Get
        Set(ByVal value As String)
            _FleetNotes = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its type default: numbers are 0, flags are False, WorkingMode is NA,
    ''' and SafetyNotes and FleetNotes are Nothing rather than the empty strings the loading
    ''' constructor sets.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Keeps BookingId even when no row comes back. In that case every other field stays at its
    ''' default and no error is raised. Only the first row is used.
    ''' </summary>
    Public Sub New(ByVal BookingId As Long)
        mBookingID = BookingId

        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingId

        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "get"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneJob", params)
        Dim r As DataRow

        ' Tables(0) is read without checking the table count, unlike TravelOptions.
        If ds.Tables(0).Rows.Count > 0 Then

            r = ds.Tables(0).Rows(0)

            ' The required columns are converted implicitly from Object without DBNull checks, so
            ' a NULL in any of them throws here.
            m_RequirePaperWork = r("RequirePaperWork")
            m_JobChecked = r("JobChecked")
            m_LiftingGearRequired = r("LiftingGearRequired")
            m_LiftStudyRequired = r("LiftStudyRequired")
            m_TravelOption = r("TravelOption")
            m_isNotChargeable = r("isNotChargeable")
            m_isCraneSetupComplete = r("isCraneSetupComplete")

            ' Optional columns follow this pattern: set a default first, then overwrite it only
            ' when the result set carries the column. Contains checks only that the column exists,
            ' so a NULL in a present column still throws unless the read also tests IsDBNull.
            _Crane_ChargeLiftStudy = 0

            If r.Table.Columns.Contains("Crane_ChargeLiftStudy") Then
                _Crane_ChargeLiftStudy = r("Crane_ChargeLiftStudy")
            End If

            ' This column is read without a guard, unlike the optional columns around it, so a
            ' result set without Crane_WorkingMode throws.
            m_WorkingMode = r("Crane_WorkingMode")

            ' Unlike most optional reads, this one also checks for DBNull. When the read is
            ' skipped, TypeOfWorkId keeps 0, which save later sends as NULL.
            If ds.Tables(0).Columns.Contains("TypeOfWorkId") AndAlso Not IsDBNull(r("TypeOfWorkId")) Then
                _TypeOfWorkId = r("TypeOfWorkId")
            End If

            If ds.Tables(0).Columns.Contains("AccountingPackageID") Then
                mAccountingPackageId = r("AccountingPackageID")
            End If

            ' A NULL and a missing column both become 0, and save sends any DepotID of 0 or less
            ' as NULL. A booking with no depot therefore round-trips: NULL loads as 0 and saves
            ' back as NULL.
            If ds.Tables(0).Columns.Contains("DepotId") AndAlso Not IsDBNull(r("DepotId")) Then
                mDepotID = r("DepotId")
            Else
                mDepotID = 0
            End If

            m_TrafficControlRequired = 0
            If ds.Tables(0).Columns.Contains("TrafficControlRequired") Then
                m_TrafficControlRequired = r("TrafficControlRequired")
            End If

            ' safety notes are directly defined on the crane job
            _SafetyNotes = String.Empty
            If ds.Tables(0).Columns.Contains("SafetyNotes") Then
                _SafetyNotes = r("SafetyNotes")
            End If

            ' corresponding data fields
            Crane_LargestCraneSize = 0
            If ds.Tables(0).Columns.Contains("Crane_LargestCraneSize") Then
                Crane_LargestCraneSize = r("Crane_LargestCraneSize")
            End If

            _FleetNotes = String.Empty
            ' The column is named Crane_FleetNotes on load, while save sends the value as
            ' @FleetNotes, so renaming one side does not rename the other.
            If ds.Tables(0).Columns.Contains("Crane_FleetNotes") Then
                _FleetNotes = r("Crane_FleetNotes")
            End If

            _Crane_RequiredPaperWork_Fleet = 0
            If ds.Tables(0).Columns.Contains("Crane_RequiredPaperWork_Fleet") Then
                _Crane_RequiredPaperWork_Fleet = r("Crane_RequiredPaperWork_Fleet")
            End If

            m_StartOnSite = False
            If ds.Tables(0).Columns.Contains("Crane_StartOnSite") Then
                m_StartOnSite = r("Crane_StartOnSite")
            End If

            _Crane_Silica = False
            If ds.Tables(0).Columns.Contains("Crane_Silica") Then
                _Crane_Silica = r("Crane_Silica")
            End If
        End If
    End Sub

    Private _Crane_RequiredPaperWork_Fleet As Integer
    Public Property Crane_RequiredPaperWork_Fleet() As Integer
        Get
            Return _Crane_RequiredPaperWork_Fleet
        End Get
        Set(ByVal value As Integer)
            _Crane_RequiredPaperWork_Fleet = value
        End Set
    End Property

    Private m_StartOnSite As Boolean

    Public Property TravelOption() As Integer
        Get
            Return m_TravelOption
        End Get
        Set(ByVal value As Integer)
            m_TravelOption = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer view of mDepotID: reading narrows the Long and writing widens it back. save reads
    ''' this property, not mDepotID.
    ''' </summary>
    Public Property DepotID() As Integer
        Get

            Return mDepotID
        End Get
        Set(ByVal value As Integer)
            mDepotID = value
        End Set
    End Property

    Public Property StartOnSite() As Boolean
        Get
            Return m_StartOnSite
        End Get
        Set(ByVal value As Boolean)
            m_StartOnSite = value
        End Set
    End Property

    Public Property isNotChargeable() As Boolean
        Get
            Return m_isNotChargeable
        End Get
        Set(ByVal value As Boolean)
            m_isNotChargeable = value
        End Set
    End Property

    Public Property RequirePaperWork() As Integer
        Get
            Return m_RequirePaperWork
        End Get
        Set(ByVal value As Integer)
            m_RequirePaperWork = value
        End Set
    End Property

    Public Property JobChecked() As Integer
        Get
            Return m_JobChecked
        End Get
        Set(ByVal value As Integer)
            m_JobChecked = value
        End Set
    End Property

    Public Property TrafficControlRequired() As Integer
        Get
            Return m_TrafficControlRequired
        End Get
        Set(ByVal value As Integer)
            m_TrafficControlRequired = value
        End Set
    End Property

    Private _Crane_Silica As Boolean
    Public Property Crane_Silica() As Boolean
        Get
            Return _Crane_Silica
        End Get
        Set(ByVal value As Boolean)
            _Crane_Silica = value
        End Set
    End Property


    ' ReSharper disable once InconsistentNaming
    Public Property LiftingGearRequired() As Integer
        Get
            Return m_LiftingGearRequired
        End Get
        Set(ByVal value As Integer)
            m_LiftingGearRequired = value
        End Set
    End Property

    Public Property LiftStudyRequired() As Integer
        Get
            Return m_LiftStudyRequired
        End Get
        Set(ByVal value As Integer)
            m_LiftStudyRequired = value
        End Set
    End Property

    Public Property BookingID() As Long
        Get
            Return mBookingID
        End Get
        Set(ByVal value As Long)
            mBookingID = value
        End Set
    End Property

    Public Property isCraneSetupComplete() As Boolean
        Get
            Return m_isCraneSetupComplete
        End Get
        Set(ByVal value As Boolean)
            m_isCraneSetupComplete = value
        End Set
    End Property

    Public Property WorkingMode() As CraneWorkingMode
        Get
            Return m_WorkingMode
        End Get
        Set(ByVal value As CraneWorkingMode)
            m_WorkingMode = value
        End Set
    End Property

    ' ReSharper disable once InconsistentNaming
    Public Property AccountingPackageID() As Integer
        Get
            Return mAccountingPackageId
        End Get
        Set(ByVal value As Integer)
            mAccountingPackageId = value
        End Set
    End Property

    Private _TypeOfWorkId As Long
    Public Property TypeOfWorkId() As Long
        Get
            Return _TypeOfWorkId
        End Get
        Set(ByVal value As Long)
            _TypeOfWorkId = value
        End Set
    End Property

    Public Shared Sub save(data As CraneJob)
        Dim params(19) As SqlParameter

        'spCraneJob
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = data.BookingID

        params(1) = New SqlParameter("@TravelOption", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = data.TravelOption

        params(2) = New SqlParameter("@isNotChargeable", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = data.isNotChargeable

        params(3) = New SqlParameter("@RequirePaperWork", SqlDbType.SmallInt)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = data.RequirePaperWork

        params(4) = New SqlParameter("@JobChecked", SqlDbType.SmallInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = data.JobChecked

        params(5) = New SqlParameter("@LiftingGearRequired", SqlDbType.SmallInt)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = data.LiftingGearRequired

        params(6) = New SqlParameter("@LiftStudyRequired", SqlDbType.SmallInt)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = data.LiftStudyRequired

        params(7) = New SqlParameter("@isCraneSetupComplete", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = data.isCraneSetupComplete

        params(8) = New SqlParameter("@Crane_WorkingMode", SqlDbType.SmallInt)
        params(8).Direction = ParameterDirection.Input
        ' The enum goes out as its number, so DoNotUpdate is sent as 999.
        params(8).Value = CInt(data.WorkingMode)

        params(9) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = data.AccountingPackageID

        params(10) = New SqlParameter("@DepotId", SqlDbType.Int)
        params(10).Direction = ParameterDirection.Input
        ' Zero or negative means no depot and is sent as NULL: a DepotID of 14 is sent as 14, and
        ' a DepotID of 0 as NULL.
        If data.DepotID > 0 Then
            params(10).Value = data.DepotID
        Else
            params(10).Value = DBNull.Value
        End If

        params(11) = New SqlParameter("@TrafficControlRequired", SqlDbType.SmallInt)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = data.TrafficControlRequired

        params(12) = New SqlParameter("@SafetyNotes", SqlDbType.NVarChar)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = data.SafetyNotes

        params(13) = New SqlParameter("@Crane_LargestCraneSize", SqlDbType.Int)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = data.Crane_LargestCraneSize

        params(14) = New SqlParameter("@Crane_ChargeLiftStudy", SqlDbType.SmallInt)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = data.Crane_ChargeLiftStudy

        params(15) = New SqlParameter("@Crane_RequiredPaperWork_Fleet", SqlDbType.Int)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = data.Crane_RequiredPaperWork_Fleet

        params(16) = New SqlParameter("@FleetNotes", SqlDbType.NVarChar)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = data.FleetNotes

        params(17) = New SqlParameter("@Crane_StartOnSite", SqlDbType.Bit)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = data.StartOnSite

        params(18) = New SqlParameter("@Crane_Silica", SqlDbType.Bit)
        params(18).Direction = ParameterDirection.Input
        params(18).Value = data.Crane_Silica

        params(19) = New SqlParameter("@TypeOfWorkId", SqlDbType.BigInt)
        params(19).Direction = ParameterDirection.Input
        ' Follows the same rule as DepotId: 0 or less is sent as NULL, so the loader's default of
        ' 0 saves as NULL.
        If data.TypeOfWorkId > 0 Then
            params(19).Value = data.TypeOfWorkId
        Else
            params(19).Value = DBNull.Value
        End If

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Save_CraneJob", params)

    End Sub

    ''' <summary>
    ''' statusFieldName is sent as a parameter value alongside the status. Nothing here checks it
    ''' against a list of fields, and the procedure decides which column changes. BookingID is a
    ''' Long but goes out as a 4-byte Int.
    ''' </summary>
    Public Shared Sub changeStatus(ByVal BookingID As Long, ByVal statusFieldName As String, ByVal status As Integer)
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "change_status"

        params(2) = New SqlParameter("@status", SqlDbType.SmallInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = status

        params(3) = New SqlParameter("@statusFieldName", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = statusFieldName

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneJob", params)
    End Sub

    Public Shared Function assetList(Optional ByVal MachineId As Integer = 0) As DataTable
        Dim params(1) As SqlParameter

        'spCraneJob
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "assetlist"

        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneJob", params).Tables(0)
    End Function

End Class
End Namespace
