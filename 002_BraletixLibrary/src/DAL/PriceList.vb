' Maps one price list row between the database and a plain object, and wraps the stored procedures
' that select, insert, update and delete those rows. Reads go through SqlHelper into a DataSet.
' SelectAllAsListPriceList and SelectPriceList turn each returned DataRow into a PriceList through
' the DataRow constructor, which fills in defaults for NULL or absent columns. The write methods
' take every column as a separate argument rather than a PriceList instance, build an ordered
' SqlParameter array and run the procedure with ExecuteScalar. Failures are logged with
' LogError.Write and reported as Nothing or -1, except in DeletePriceList, which lets exceptions
' reach the caller.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Imports Braletix.Library.BLL


Namespace DAL
''' <summary>
''' Holds the columns of one price list. Every property is a plain get/set over its field with no
''' validation, so any value a caller assigns is kept as is. InsertPriceList and UpdatePriceList
''' also accept EX_No10hrBreak and EX_PHOvertime, which this class has no fields for.
''' </summary>
Public Class PriceList
    Private m_PriceListID As Integer = 0
    Private m_ListName As String = ""
    Private m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Nothing for a Date gives its default value, DateTime.MinValue, not a null, so an unloaded
    ''' object still reports a real date here.
    ''' </summary>
    Private m_LastUpdated As Date = Nothing
    ''' <summary>
    ''' Holds the row's Timestamp column as raw bytes. It stays Nothing until it is set from a row,
    ''' a constructor argument or the property.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
    Private m_PriceListType As Integer = 0
    Private m_ParentID As Integer = 0
    ''' <summary>
    ''' Nullable, so "no expiry" is kept as Nothing rather than a sentinel date. It maps to NULL in
    ''' both directions: the row constructor reads NULL as Nothing, and the write methods send
    ''' Nothing as DBNull.
    ''' </summary>
    Private m_ExpireDate As Date? = Nothing
    Private m_AlertUserIds As String = ""
    ''' <summary>
    ''' Zero stands for "none". The write methods send NULL for any value of zero or below, and the
    ''' row constructor turns NULL back into 0.
    ''' </summary>
    Private m_RevertTo As Integer = 0
    Private m_AccountingPackageID As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0, and to a Boolean (m_IsArchived) gives False, so
    ''' these fields start at zero or False rather than null.
    ''' </summary>
    Private m_EX_OvertimeRate As Decimal = Nothing
    Private m_EX_StandDown As Decimal = Nothing
    Private m_EX_LAHA As Decimal = Nothing
    ''' <summary>
    ''' Stored as Integer, while the full constructor and both write methods accept this value as a
    ''' Decimal.
    ''' </summary>
    Private m_EX_Minimum130T As Integer
    Private m_EX_CrewTravel As Decimal = Nothing
    Private m_IsArchived As Boolean = Nothing
    ''' <summary>
    ''' Set only by the full constructor, the property, or the row constructor when the result set
    ''' has this column.
    ''' </summary>
    Private _EX_CrewTravelOvertime As Decimal

    Public Property AccountingPackageID As Integer
        Get
            Return m_AccountingPackageID
        End Get
        Set(value As Integer)
            m_AccountingPackageID = value
        End Set
    End Property

    Property EX_OvertimeRate As Decimal
        Get
            Return m_EX_OvertimeRate
        End Get
        Set(value As Decimal)
            m_EX_OvertimeRate = value
        End Set
    End Property

    Property EX_StandDown As Decimal
        Get
            Return m_EX_StandDown
        End Get
        Set(value As Decimal)
            m_EX_StandDown = value
        End Set
    End Property

    Property EX_LAHA As Decimal
        Get
            Return m_EX_LAHA
        End Get
        Set(value As Decimal)
            m_EX_LAHA = value
        End Set
    End Property

    Property EX_Minimum130T As Integer
        Get
            Return m_EX_Minimum130T
        End Get
        Set(value As Integer)
            m_EX_Minimum130T = value
        End Set
    End Property

    Property EX_CrewTravel As Decimal
        Get
            Return m_EX_CrewTravel
        End Get
        Set(value As Decimal)
            m_EX_CrewTravel = value
        End Set
    End Property

    Property RevertTo As Integer
        Get
            Return m_RevertTo
        End Get
        Set(value As Integer)
            m_RevertTo = value
        End Set
    End Property

    Property ExpireDate As Date?
        Get
            Return m_ExpireDate
        End Get
        Set(value As Date?)
            m_ExpireDate = value
        End Set
    End Property

    Property AlertUserIds As String
        Get
            Return m_AlertUserIds
        End Get
        Set(value As String)
            m_AlertUserIds = value
        End Set
    End Property

    Public Property PriceListID() As Integer
        Get
            Return m_PriceListID
        End Get
        Set(Value As Integer)
            m_PriceListID = Value
        End Set
    End Property

    Public Property IsArchived() As Boolean
        Get
            Return m_IsArchived
        End Get
        Set(Value As Boolean)
            m_IsArchived = Value
        End Set
    End Property

    Public Property ListName() As String
        Get
            Return m_ListName
        End Get
        Set(Value As String)
            m_ListName = Value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

    Public Property PriceListType() As Integer
        Get
            Return m_PriceListType
        End Get
        Set(Value As Integer)
            m_PriceListType = Value
        End Set
    End Property

    Public Property ParentID() As Integer
        Get
            Return m_ParentID
        End Get
        Set(Value As Integer)
            m_ParentID = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its declared default, so a caller can fill the properties one by one.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its field. IsArchived and AccountingPackageID are not among the
    ''' arguments, so they keep False and 0 unless set afterwards through their properties.
    ''' </summary>
    Public Sub New(PriceListID As Integer, ListName As String, UpdatedBy As Integer, LastUpdated As Date, UpdateVer() As Byte, PriceListType As Integer, ParentID As Integer, ExpireDate As Date?, AlertUserIds As String, RevertTo As Integer, EX_OvertimeRate As Decimal, EX_StandDown As Decimal, EX_LAHA As Decimal, EX_Minimum130T As Decimal, EX_CrewTravel As Decimal, ByVal EX_CrewTravelOvertime As Decimal)
        m_PriceListID = PriceListID
        m_ListName = ListName
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
        m_PriceListType = PriceListType
        m_ParentID = ParentID
        m_AlertUserIds = AlertUserIds
        m_ExpireDate = ExpireDate
        m_RevertTo = RevertTo
        m_EX_OvertimeRate = EX_OvertimeRate
        m_EX_StandDown = EX_StandDown
        m_EX_LAHA = EX_LAHA
        ' Convert.ToInt32 rounds a Decimal to the nearest integer, with ties going to the even
        ' number. For example, 2.6 becomes 3, 2.5 becomes 2 and 3.5 becomes 4.
        m_EX_Minimum130T = Convert.ToInt32(EX_Minimum130T)
        m_EX_CrewTravel = EX_CrewTravel
        _EX_CrewTravelOvertime = EX_CrewTravelOvertime
    End Sub

    ''' <summary>
    ''' Builds the object from one result row. Required columns are cast directly. Optional columns
    ''' are reset to a default and then overwritten only when they hold a value. The last three are
    ''' also looked up by name first, so result sets that lack them still load.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' These seven columns have no DBNull check, so a NULL in any of them makes CType throw
        ' InvalidCastException. A column missing from the row makes the indexer throw.
        m_PriceListID = CType(Data("PriceListID"), Integer)
        m_ListName = CType(Data("ListName"), String)
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), Date)
        ' Assigned without a cast, so this relies on late-bound conversion of the column's object
        ' value to a Byte array.
        m_UpdateVer = Data("UpdateVer")
        m_PriceListType = CType(Data("PriceListType"), Integer)
        m_ParentID = CType(Data("ParentID"), Integer)

        ' Each optional column follows the same two steps: set the default, then overwrite it only
        ' if the cell is not DBNull. A NULL expiry therefore ends up as Nothing, a NULL
        ' AlertUserIds as "", and a NULL number as 0.
        m_ExpireDate = Nothing
        If Not DBNull.Value.Equals(Data("ExpireDate")) Then
            m_ExpireDate = CType(Data("ExpireDate"), Date?)
        End If

        m_AlertUserIds = ""
        If Not DBNull.Value.Equals(Data("AlertUserIds")) Then
            m_AlertUserIds = CType(Data("AlertUserIds"), String)
        End If

        ' A NULL RevertTo becomes 0, which the write methods send back as NULL. A load-then-save
        ' round trip therefore keeps the column NULL.
        m_RevertTo = 0
        If Not DBNull.Value.Equals(Data("RevertTo")) Then
            m_RevertTo = CType(Data("RevertTo"), Integer)
        End If

        m_EX_OvertimeRate = 0
        If Not DBNull.Value.Equals(Data("EX_OvertimeRate")) Then
            m_EX_OvertimeRate = CType(Data("EX_OvertimeRate"), Decimal)
        End If

        m_EX_StandDown = 0
        If Not DBNull.Value.Equals(Data("EX_StandDown")) Then
            m_EX_StandDown = CType(Data("EX_StandDown"), Decimal)
        End If

        m_EX_LAHA = 0
        If Not DBNull.Value.Equals(Data("EX_LAHA")) Then
            m_EX_LAHA = CType(Data("EX_LAHA"), Decimal)
        End If

        m_EX_Minimum130T = 0
        If Not DBNull.Value.Equals(Data("EX_Minimum130T")) Then
            m_EX_Minimum130T = CType(Data("EX_Minimum130T"), Integer)
        End If

        m_EX_CrewTravel = 0
        If Not DBNull.Value.Equals(Data("EX_CrewTravel")) Then
            m_EX_CrewTravel = CType(Data("EX_CrewTravel"), Decimal)
        End If

        ' Contains is checked before the indexer because reading an absent column would throw.
        ' Without the column, these fields stay False, 0 and 0.
        m_IsArchived = False
        If Data.Table.Columns.Contains("IsArchived") AndAlso Not DBNull.Value.Equals(Data("IsArchived")) Then
            m_IsArchived = CType(Data("IsArchived"), Boolean)
        End If

        m_AccountingPackageID = 0
        If Data.Table.Columns.Contains("AccountingPackageID") AndAlso Not DBNull.Value.Equals(Data("AccountingPackageID")) Then
            m_AccountingPackageID = CType(Data("AccountingPackageID"), Integer)
        End If

        _EX_CrewTravelOvertime = 0
        If Data.Table.Columns.Contains("EX_CrewTravelOvertime") AndAlso Not DBNull.Value.Equals(Data("EX_CrewTravelOvertime")) Then
            _EX_CrewTravelOvertime = CType(Data("EX_CrewTravelOvertime"), Decimal)
        End If
    End Sub

    Public Property EX_CrewTravelOvertime() As Decimal
        Get
            Return _EX_CrewTravelOvertime
        End Get
        Set(ByVal Value As Decimal)
            _EX_CrewTravelOvertime = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the raw DataSet from the select-all procedure. If anything throws, the error is
    ''' logged and Nothing is returned, so callers must test for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllPriceList() As DataSet
        Dim dsResult As DataSet
        Try
            ' Casting Nothing to SqlParameter() picks the ExecuteDataset overload that takes a
            ' parameter array and passes it no parameters.
            dsResult = SqlHelper.ExecuteDataset(Utils.ConnectionString(), CommandType.StoredProcedure, "PriceList_SelectAll", CType(Nothing, SqlParameter()))
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try

        Return dsResult
    End Function

    ''' <summary>
    ''' A result with no rows gives an empty list, while any exception gives Nothing, so callers can
    ''' tell "none found" apart from "failed". One row that the constructor cannot read, such as one
    ''' with a NULL required column, turns the whole call into Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListPriceList() As List(Of PriceList)
        Dim List As New List(Of PriceList)
        Try
            Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString(), CommandType.StoredProcedure, "PriceList_SelectAll", CType(Nothing, SqlParameter()))
            Dim Row As DataRow
            For Each Row In dsResult.Tables(0).Rows
                List.Add(New PriceList(Row))
            Next Row
            Return List
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only the first row of the first table. Nothing comes back for a missing result, no
    ''' table, no rows, or a logged exception, so "not found" and "error" look the same to the
    ''' caller.
    ''' </summary>
    Public Shared Function SelectPriceList(PriceListID As Integer) As PriceList
        Dim dsResult As DataSet
        Dim arParams(0) As SqlParameter

        arParams(0) = New SqlParameter("@PriceListID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = PriceListID
        Try
            dsResult = SqlHelper.ExecuteDataset(Utils.ConnectionString(), CommandType.StoredProcedure, "PriceList_Select", arParams)
            ' The three guards run in this order so that each later check only touches an object
            ' the earlier check has confirmed. Without them, an empty result would raise an
            ' exception that the Catch would log as an error.
            If dsResult Is Nothing Then
                Return Nothing
            End If
            If dsResult.Tables.Count < 1 Then
                Return Nothing
            End If
            If dsResult.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Dim Temp As New PriceList(dsResult.Tables(0).Rows(0))
            Return Temp
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends every column to the update procedure in a fixed parameter order. It returns 0 when no
    ''' exception occurred and -1 after logging one. The scalar result is discarded, so 0 does not
    ''' show whether any row actually changed.
    ''' </summary>
    Public Shared Function UpdatePriceList(ByVal PriceListID As Integer, ByVal ListName As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer() As Byte, ByVal PriceListType As Integer, ByVal ParentID As Integer, ByVal ExpireDate As Date?, ByVal AlertUserIds As String, ByVal RevertTo As Integer, ByVal EX_OvertimeRate As Decimal, ByVal EX_StandDown As Decimal, ByVal EX_LAHA As Decimal, ByVal EX_Minimum130T As Decimal, ByVal EX_CrewTravel As Decimal, ByVal AccountingPackageID As Integer, ByVal EX_CrewTravelOvertime As Decimal, ByVal EX_No10hrBreak As Decimal, ByVal EX_PHOvertime As Decimal) As Integer
        ' Declaring the array with 18 gives 19 slots, indexes 0 to 18, one for each argument of
        ' this method.
        Dim arParams(18) As SqlParameter

        arParams(0) = New SqlParameter("@PriceListID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = PriceListID

        ' The Size of 125 caps what is sent, and SqlClient truncates a longer input string to that
        ' size instead of failing.
        arParams(1) = New SqlParameter("@ListName", SqlDbType.NVarChar, 125)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = ListName

        arParams(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = UpdatedBy

        arParams(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = LastUpdated

        ' Sent as input only, so the Timestamp value the row carries after the update is not
        ' returned here. A caller that needs it again can reload the row with SelectPriceList.
        arParams(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = UpdateVer

        arParams(5) = New SqlParameter("@PriceListType", SqlDbType.Int, 4)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = PriceListType

        arParams(6) = New SqlParameter("@ParentID", SqlDbType.Int, 4)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = ParentID

        arParams(7) = New SqlParameter("@ExpireDate", SqlDbType.DateTime)
        arParams(7).Direction = ParameterDirection.Input
        ' A Nullable without a value cannot be sent as is, so an absent expiry is sent as DBNull,
        ' which stores NULL.
        If ExpireDate.HasValue Then
            arParams(7).Value = ExpireDate.Value
        Else
            arParams(7).Value = DBNull.Value
        End If

        arParams(8) = New SqlParameter("@AlertUserIds", SqlDbType.VarChar)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = AlertUserIds

        arParams(9) = New SqlParameter("@RevertTo", SqlDbType.Int)
        arParams(9).Direction = ParameterDirection.Input
        ' Any value of zero or below is stored as NULL. For example, RevertTo 0 or -3 sends NULL,
        ' while 7 sends 7.
        If RevertTo > 0 Then
            arParams(9).Value = RevertTo
        Else
            arParams(9).Value = DBNull.Value
        End If

        arParams(10) = New SqlParameter("@EX_OvertimeRate", SqlDbType.Decimal)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = EX_OvertimeRate

        arParams(11) = New SqlParameter("@EX_StandDown", SqlDbType.Decimal)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = EX_StandDown

        arParams(12) = New SqlParameter("@EX_LAHA", SqlDbType.Decimal)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = EX_LAHA

        arParams(13) = New SqlParameter("@EX_Minimum130T", SqlDbType.Int)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = EX_Minimum130T

        arParams(14) = New SqlParameter("@EX_CrewTravel", SqlDbType.Decimal)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = EX_CrewTravel

        arParams(15) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(15).Direction = ParameterDirection.Input
        arParams(15).Value = AccountingPackageID

        arParams(16) = New SqlParameter("@EX_CrewTravelOvertime", SqlDbType.Decimal)
        arParams(16).Direction = ParameterDirection.Input
        arParams(16).Value = EX_CrewTravelOvertime

        ' EX_No10hrBreak and EX_PHOvertime come only from these arguments. PriceList has no fields
        ' for them, and the row constructor does not read them.
        arParams(17) = New SqlParameter("@EX_No10hrBreak", SqlDbType.Decimal)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = EX_No10hrBreak

        arParams(18) = New SqlParameter("@EX_PHOvertime", SqlDbType.Decimal)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = EX_PHOvertime
        Try
            ' The scalar result is ignored. Only the absence of an exception decides the return
            ' value.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_Update", arParams)
        Catch ex As Exception
            LogError.Write(ex)
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Has no Try block, unlike the other data methods, so connection or procedure errors propagate
    ''' to the caller instead of being logged. It returns nothing to confirm whether a row was
    ''' removed.
    ''' </summary>
    Public Shared Sub DeletePriceList(PriceListID As Integer)
        Dim arParams(1) As SqlParameter

        arParams(0) = New SqlParameter("@PriceListID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = PriceListID

        SqlHelper.ExecuteScalar(Utils.ConnectionString(), CommandType.StoredProcedure, "PriceList_Delete", arParams)
    End Sub

    ''' <summary>
    ''' Inserts a row and hands back its new key and Timestamp through the ByRef PriceListID and
    ''' UpdateVer arguments. It returns 0 on success and -1 after logging an exception. If the
    ''' procedure call throws, both ByRef arguments keep the values they came in with.
    ''' </summary>
    Public Shared Function InsertPriceList(ByVal ListName As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByRef UpdateVer() As Byte, ByVal PriceListType As Integer, ByVal ParentID As Integer, ByRef PriceListID As Integer, ByVal ExpireDate As Date?, ByVal AlertUserIds As String, ByVal RevertTo As Integer, ByVal EX_OvertimeRate As Decimal, ByVal EX_StandDown As Decimal, ByVal EX_LAHA As Decimal, ByVal EX_Minimum130T As Decimal, ByVal EX_CrewTravel As Decimal, ByVal AccountingPackageID As Integer, ByVal EX_CrewTravelOvertime As Decimal, ByVal EX_No10hrBreak As Decimal, ByVal EX_PHOvertime As Decimal) As Integer
        Dim arParams(18) As SqlParameter

        arParams(0) = New SqlParameter("@ListName", SqlDbType.NVarChar, 125)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = ListName

        arParams(1) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = UpdatedBy

        arParams(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = LastUpdated

        arParams(3) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure write the new row's Timestamp back into this parameter.
        ' The value the caller passes in is also sent.
        arParams(3).Direction = ParameterDirection.InputOutput
        arParams(3).Value = UpdateVer

        arParams(4) = New SqlParameter("@PriceListType", SqlDbType.Int, 4)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = PriceListType

        arParams(5) = New SqlParameter("@ParentID", SqlDbType.Int, 4)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = ParentID

        arParams(6) = New SqlParameter("@PriceListID", SqlDbType.Int, 4)
        ' InputOutput so the procedure can return the generated key, which is copied into the
        ' ByRef PriceListID after execution.
        arParams(6).Direction = ParameterDirection.InputOutput
        arParams(6).Value = PriceListID

        arParams(7) = New SqlParameter("@ExpireDate", SqlDbType.DateTime)
        arParams(7).Direction = ParameterDirection.Input
        If ExpireDate.HasValue Then
            arParams(7).Value = ExpireDate.Value
        Else
            arParams(7).Value = DBNull.Value
        End If

        arParams(8) = New SqlParameter("@AlertUserIds", SqlDbType.VarChar)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = AlertUserIds

        arParams(9) = New SqlParameter("@RevertTo", SqlDbType.Int)
        arParams(9).Direction = ParameterDirection.Input
        If RevertTo > 0 Then
            arParams(9).Value = RevertTo
        Else
            arParams(9).Value = DBNull.Value
        End If

        arParams(10) = New SqlParameter("@EX_OvertimeRate", SqlDbType.Decimal)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = EX_OvertimeRate

        arParams(11) = New SqlParameter("@EX_StandDown", SqlDbType.Decimal)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = EX_StandDown

        arParams(12) = New SqlParameter("@EX_LAHA", SqlDbType.Decimal)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = EX_LAHA

        arParams(13) = New SqlParameter("@EX_Minimum130T", SqlDbType.Int)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = EX_Minimum130T

        arParams(14) = New SqlParameter("@EX_CrewTravel", SqlDbType.Decimal)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = EX_CrewTravel

        arParams(15) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(15).Direction = ParameterDirection.Input
        arParams(15).Value = AccountingPackageID

        arParams(16) = New SqlParameter("@EX_CrewTravelOvertime", SqlDbType.Decimal)
        arParams(16).Direction = ParameterDirection.Input
        arParams(16).Value = EX_CrewTravelOvertime

        arParams(17) = New SqlParameter("@EX_No10hrBreak", SqlDbType.Decimal)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = EX_No10hrBreak

        arParams(18) = New SqlParameter("@EX_PHOvertime", SqlDbType.Decimal)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = EX_PHOvertime

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "PriceList_Insert", arParams)
            ' Output values are readable only after the command has run, so they are copied here
            ' rather than earlier. Because these copies sit inside the Try, an exception while
            ' converting a returned value is also logged and yields -1.
            UpdateVer = arParams(3).Value
            PriceListID = arParams(6).Value
        Catch ex As Exception
            LogError.Write(ex)
            Return -1
        End Try

        Return 0
    End Function
End Class
End Namespace
