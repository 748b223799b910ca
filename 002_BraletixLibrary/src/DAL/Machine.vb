' Maps rows of the Machine table to Machine objects and runs every read and write for them through
' SqlHelper against Utils.ConnectionString. The DataRow constructor turns one result row into an
' object, filling optional columns with False, zero or no value. The Select methods that return
' Machine or List(Of Machine) feed rows from Machine_Select, Machine_SelectAll or a plain query
' into that constructor. Insert, update, delete, display-order and estimation methods are Shared
' and take loose values rather than an instance, so callers copy property values out themselves.
' The UpdateVer read by the constructor is handed back to update and delete, and InsertMachine
' returns a new UpdateVer and the new MachineID through ByRef parameters.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    ''' <summary>
    ''' Holds one machine's columns as properties with no connection or change tracking, so edits to
    ''' properties reach the database only when a caller passes them to UpdateMachine or
    ''' InsertMachine.
    ''' </summary>
    Public Class Machine

#Region "Constructors"
        ''' <summary>
        ''' Leaves every field at its declared default: MachineID 0, strings empty, flags False,
        ''' LastUpdated Date.MinValue and UpdateVer Nothing.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Has no value when the source row lacks MLoadValue or holds null there; UpdateMachine and
        ''' InsertMachine turn that into a database null rather than 0.
        ''' </summary>
        Public Property LoadValue As Nullable(Of Decimal)

        ''' <summary>
        ''' Is 0 when the DefaultRentalType column is missing or null. Insert and update take it as
        ''' Integer and send it as SmallInt.
        ''' </summary>
        Public Property DefaultRentalType As Short

        ''' <summary>
        ''' Reads each column by name. The first seven columns are converted without a DBNull check,
        ''' so a null in any of them throws InvalidCastException. Every column read without a
        ''' Columns.Contains guard must exist in the row's table, or indexing throws
        ''' ArgumentException.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_MachineID = CInt(Data("MachineID"))
            m_MachineName = CStr(Data("MachineName"))
            m_Abbreviation = CStr(Data("Abbreviation"))
            m_HasSizes = CBool(Data("HasSizes"))
            ' DisplayOrder is the one core column allowed to be null; it then keeps its field
            ' default of 0.
            If Not TypeOf Data("DisplayOrder") Is DBNull Then
                m_DisplayOrder = CInt(Data("DisplayOrder"))
            End If
            m_LastUpdated = CDate(Data("LastUpdated"))
            m_UpdatedBy = CInt(Data("UpdatedBy"))
            ' Is kept as the raw byte array so it can be passed back to UpdateMachine or
            ' DeleteMachine as an 8-byte timestamp.
            m_UpdateVer = CType(Data("UpdateVer"), Byte())

            ' These flag columns must exist but may be null, and a null reads as False.
            ' TransportationRequired sets False in an Else branch, while the rest preset False and
            ' overwrite only on a value, with the same result.
            If Not DBNull.Value.Equals(Data("TransportationRequired")) Then
                m_TransportationRequired = CBool(Data("TransportationRequired"))
            Else
                m_TransportationRequired = False
            End If

            m_UseInCustomFilter = False
            If Not DBNull.Value.Equals(Data("UseInCustomFilter")) Then
                m_UseInCustomFilter = CBool(Data("UseInCustomFilter"))
            End If
            m_isSelfTransport = False
            If Not DBNull.Value.Equals(Data("isSelfTransport")) Then
                m_isSelfTransport = CBool(Data("isSelfTransport"))
            End If
            m_MachineShowInWeb = False
            If Not DBNull.Value.Equals(Data("MachineShowInWeb")) Then
                m_MachineShowInWeb = CBool(Data("MachineShowInWeb"))
            End If
            m_isRequireJSA = False
            If Not DBNull.Value.Equals(Data("isRequireJSA")) Then
                m_isRequireJSA = CBool(Data("isRequireJSA"))
            End If
            m_isRequireMass = False
            If Not DBNull.Value.Equals(Data("isRequireMass")) Then
                m_isRequireMass = CBool(Data("isRequireMass"))
            End If
            m_ShowCartage = False
            If Not DBNull.Value.Equals(Data("ShowCartage")) Then
                m_ShowCartage = CBool(Data("ShowCartage"))
            End If
            ' From here on each column is optional: the Contains check lets the constructor accept
            ' a result set that omits it, and a missing or null column leaves the default.
            ' Assigning Nothing to a Decimal stores 0, so FuelLevy cannot tell an absent value
            ' from zero.
            m_FuelLevy = Nothing
            If Data.Table.Columns.Contains("FuelLevy") AndAlso Not DBNull.Value.Equals(Data("FuelLevy")) Then
                m_FuelLevy = CType(Data("FuelLevy"), Decimal)
            End If

            _RequiresLift = False
            If Data.Table.Columns.Contains("RequiresLift") AndAlso Not DBNull.Value.Equals(Data("RequiresLift")) Then
                _RequiresLift = CBool(Data("RequiresLift"))
            End If

            ' Only LoadValue is Nullable, so a missing or null MLoadValue stays distinguishable
            ' from 0. The column is named MLoadValue, while the property is LoadValue and the
            ' write parameter is @LoadValue.
            _LoadValue = Nothing
            If Data.Table.Columns.Contains("MLoadValue") AndAlso Not DBNull.Value.Equals(Data("MLoadValue")) Then
                _LoadValue = CType(Data("MLoadValue"), Nullable(Of Decimal))
            End If

            _ChargeRateFuelLevy = Nothing
            If Data.Table.Columns.Contains("ChargeRateFuelLevy") AndAlso Not DBNull.Value.Equals(Data("ChargeRateFuelLevy")) Then
                _ChargeRateFuelLevy = CType(Data("ChargeRateFuelLevy"), Decimal)
            End If

            ' Nothing assigned to a Short gives 0 and to a Boolean gives False, so
            ' DefaultRentalType 0 and isInactive False also stand for a missing column.
            _DefaultRentalType = Nothing
            If Data.Table.Columns.Contains("DefaultRentalType") AndAlso Not DBNull.Value.Equals(Data("DefaultRentalType")) Then
                _DefaultRentalType = CType(Data("DefaultRentalType"), Short)
            End If

            _isInactive = Nothing
            If Data.Table.Columns.Contains("isInactive") AndAlso Not DBNull.Value.Equals(Data("isInactive")) Then
                _isInactive = CType(Data("isInactive"), Boolean)
            End If
        End Sub
        ''' <summary>
        ''' Sets only displayOrder for one machine with an inline parameterized UPDATE. LastUpdated,
        ''' UpdatedBy and UpdateVer are not passed, and an id that matches no row changes nothing,
        ''' because the affected-row count is discarded. The id is bound as BigInt.
        ''' </summary>
        Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, id As Long)
            Dim prmsMach(1) As SqlClient.SqlParameter

            prmsMach(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            prmsMach(0).Direction = ParameterDirection.Input
            prmsMach(0).Value = id
            prmsMach(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
            prmsMach(1).Direction = ParameterDirection.Input
            prmsMach(1).Value = displayOrder

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [Machine] set displayOrder=@displayOrder where MachineID=@Id", prmsMach)

        End Sub
        ''' <summary>
        ''' Returns the whole DataSet from Machine_SelectAllForEstimation with no parameters. No
        ''' Machine objects are built, and exceptions reach the caller.
        ''' </summary>
        Public Shared Function Estimation_SelectAllMachine() As DataSet

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_SelectAllForEstimation", Nothing)
            Catch ex As Exception
                Throw ex
            End Try

        End Function
        ''' <summary>
        ''' Sends the three flags to Machine_SelectAllForEstimationByType as bits; how they combine
        ''' into a filter is decided by that procedure, not here.
        ''' </summary>
        Public Shared Function Estimation_SelectAllMachineByType(ByVal ShowCartage As Boolean, ByVal ShowLoading As Boolean, ByVal ShowOther As Boolean) As DataSet

            Dim prmsMachine(2) As SqlClient.SqlParameter

            prmsMachine(0) = New SqlClient.SqlParameter("@ShowCartage", SqlDbType.Bit)
            prmsMachine(0).Direction = ParameterDirection.Input
            prmsMachine(0).Value = ShowCartage

            prmsMachine(1) = New SqlClient.SqlParameter("@ShowLoading", SqlDbType.Bit)
            prmsMachine(1).Direction = ParameterDirection.Input
            prmsMachine(1).Value = ShowLoading

            prmsMachine(2) = New SqlClient.SqlParameter("@ShowOther", SqlDbType.Bit)
            prmsMachine(2).Direction = ParameterDirection.Input
            prmsMachine(2).Value = ShowOther

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_SelectAllForEstimationByType", prmsMachine)
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        Public Shared Function SelectAllMachine(Optional ByVal excludeCustomFilter As Boolean = True) As DataSet
            Try
                Dim prms(0) As SqlClient.SqlParameter

                prms(0) = New SqlClient.SqlParameter("@excludeCustomFilter", SqlDbType.Bit)
                prms(0).Direction = ParameterDirection.Input
                prms(0).Value = excludeCustomFilter

                Return SqlHelper.ExecuteDataset(Utils.ConnectionString,
                    CommandType.StoredProcedure, "Machine_SelectAll", prms)
            Catch ex As Exception
                Throw ex
            End Try

        End Function
        ''' <summary>
        ''' Calls the Dashboard_CustomFilter procedure with the fixed mode load_machine and returns
        ''' its DataSet as is.
        ''' </summary>
        Public Shared Function SelectDataForCustomFilter() As DataSet
            Try
                Dim parm(0) As SqlClient.SqlParameter
                parm(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parm(0).Direction = ParameterDirection.Input
                parm(0).Value = "load_machine"

                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Dashboard_CustomFilter",
                                                   parm)

            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds one Machine per row of the first table from Machine_SelectAll. An empty result
        ''' gives an empty list. Any failure, including a null core column in a single row, is
        ''' logged and the method returns Nothing, so callers must test for Nothing and not only
        ''' Count.
        ''' </summary>
        Public Shared Function SelectAllAsListMachine(Optional ByVal excludeCustomFilter As Boolean = True) As List(Of Machine)
            Dim Machines As New List(Of Machine)
            Try
                Dim ds As DataSet
                Dim prms(0) As SqlClient.SqlParameter

                prms(0) = New SqlClient.SqlParameter("@excludeCustomFilter", SqlDbType.Bit)
                prms(0).Direction = ParameterDirection.Input
                prms(0).Value = excludeCustomFilter

                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString,
                    CommandType.StoredProcedure, "Machine_SelectAll", prms)

                ' ds.Tables(0) is read without a check; if the procedure returns no table, the
                ' IndexOutOfRangeException is caught and logged below.
                For Each row As DataRow In ds.Tables(0).Rows
                    Machines.Add(New Machine(row))
                Next
                Return Machines
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            ' Is reached only after a caught exception, because the Try block returns on success.
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the first row of Machine_Select as a Machine, or Nothing when the call yields no
        ''' DataSet, no table or no row. A database or conversion error is logged and also ends in
        ''' Nothing, so Nothing does not prove that the machine is absent.
        ''' </summary>
        Public Shared Function SelectMachine(
                ByVal MachineID As Integer) As Machine

            Dim prms(0) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineID

            Try
                Dim Dset As DataSet = SqlHelper.ExecuteDataset(
                    Utils.ConnectionString, CommandType.StoredProcedure,
                    "Machine_Select", prms)

                ' The checks run in this order so each step only touches what the previous step
                ' confirmed exists.
                If Dset Is Nothing Then
                    Return Nothing
                ElseIf Dset.Tables.Count < 1 Then
                    Return Nothing
                ElseIf Dset.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return New Machine(Dset.Tables(0).Rows(0))
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Looks a machine up by exact name with an inline parameterized query instead of a
        ''' procedure. When several rows share the name, only the first row the server returns is
        ''' used. Failures are logged and give Nothing, as in SelectMachine.
        ''' </summary>
        Public Shared Function SelectMachineByName(
                ByVal MachineName As String) As Machine

            Dim prms(0) As SqlClient.SqlParameter

            ' The name is bound as VarChar, while UpdateMachine and InsertMachine write
            ' MachineName as NVarChar of up to 255 characters.
            prms(0) = New SqlClient.SqlParameter("@MachineName", SqlDbType.VarChar)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineName

            Try
                Dim Dset As DataSet = SqlHelper.ExecuteDataset(
                    Utils.ConnectionString, CommandType.Text,
                    "select * from Machine Where MachineName=@MachineName", prms)

                If Dset Is Nothing Then
                    Return Nothing
                ElseIf Dset.Tables.Count < 1 Then
                    Return Nothing
                ElseIf Dset.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return New Machine(Dset.Tables(0).Rows(0))

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Does the same lookup as SelectMachine but returns the untyped row, or Nothing when the
        ''' first table is empty. It reads Tables(0) without checking for a DataSet or table, and it
        ''' rethrows errors instead of logging them.
        ''' </summary>
        Public Shared Function SelectMachine_AsDataRow(
                ByVal MachineID As Integer) As DataRow

            Dim prms(0) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineID

            Try
                Dim Dset As DataSet = SqlHelper.ExecuteDataset(
                    Utils.ConnectionString, CommandType.StoredProcedure,
                    "Machine_Select", prms)

                If Dset.Tables(0).Rows.Count > 0 Then
                    Return Dset.Tables(0).Rows(0)
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                Throw ex
            End Try

        End Function
        ''' <summary>
        ''' Writes every column of one machine through Machine_Update, with parameters prms(0) to
        ''' prms(20). The array bound of 20 must grow with any new parameter. The ExecuteScalar
        ''' result is discarded, and with no Try block exceptions reach the caller.
        ''' </summary>
        Public Shared Sub UpdateMachine(
                ByVal MachineID As Integer,
                ByVal MachineName As String,
                ByVal Abbreviation As String,
                ByVal HasSizes As Boolean,
                ByVal DisplayOrder As Integer,
                ByVal LastUpdated As Date,
                ByVal UpdatedBy As Integer,
                ByVal UpdateVer As Byte(),
                ByVal TransportationRequired As Boolean,
                ByVal UseInCustomFilter As Boolean,
                ByVal isSelfTransport As Boolean,
                ByVal MachineShowInWeb As Boolean,
                ByVal isRequireJSA As Boolean,
                ByVal isRequireMass As Boolean,
                ByVal ShowCartage As Boolean,
                ByVal FuelLevy As Decimal,
                ByVal RequiresLift As Boolean,
                ByVal LoadValue As Nullable(Of Decimal), ByVal ChargeRateFuelLevy As Decimal, ByVal DefaultRentalType As Integer, ByVal isInactive As Boolean)

            Dim prms(20) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineID

            prms(1) = New SqlClient.SqlParameter("@MachineName", SqlDbType.NVarChar, 255)
            prms(1).Direction = ParameterDirection.Input
            prms(1).Value = MachineName

            prms(2) = New SqlClient.SqlParameter("@Abbreviation", SqlDbType.NVarChar, 40)
            prms(2).Direction = ParameterDirection.Input
            prms(2).Value = Abbreviation

            prms(3) = New SqlClient.SqlParameter("@HasSizes", SqlDbType.Bit, 0)
            prms(3).Direction = ParameterDirection.Input
            prms(3).Value = HasSizes

            prms(4) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
            prms(4).Direction = ParameterDirection.Input
            prms(4).Value = DisplayOrder

            prms(5) = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
            prms(5).Direction = ParameterDirection.Input
            prms(5).Value = LastUpdated

            prms(6) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            prms(6).Direction = ParameterDirection.Input
            prms(6).Value = UpdatedBy

            ' The UpdateVer bytes from the loaded row go back unchanged as an 8-byte timestamp for
            ' the procedure to use.
            prms(7) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prms(7).Direction = ParameterDirection.Input
            prms(7).Value = UpdateVer

            prms(8) = New SqlClient.SqlParameter("@TransportationRequired", SqlDbType.Bit)
            prms(8).Direction = ParameterDirection.Input
            prms(8).Value = TransportationRequired

            prms(9) = New SqlClient.SqlParameter("@UseInCustomFilter", SqlDbType.Bit)
            prms(9).Direction = ParameterDirection.Input
            prms(9).Value = UseInCustomFilter

            prms(10) = New SqlClient.SqlParameter("@isSelfTransport", SqlDbType.Bit)
            prms(10).Direction = ParameterDirection.Input
            prms(10).Value = isSelfTransport

            prms(11) = New SqlClient.SqlParameter("@MachineShowInWeb", SqlDbType.Bit)
            prms(11).Direction = ParameterDirection.Input
            prms(11).Value = MachineShowInWeb

            prms(12) = New SqlClient.SqlParameter("@isRequireJSA", SqlDbType.Bit)
            prms(12).Direction = ParameterDirection.Input
            prms(12).Value = isRequireJSA

            prms(13) = New SqlClient.SqlParameter("@isRequireMass", SqlDbType.Bit)
            prms(13).Direction = ParameterDirection.Input
            prms(13).Value = isRequireMass

            prms(14) = New SqlClient.SqlParameter("@ShowCartage", SqlDbType.Bit)
            prms(14).Direction = ParameterDirection.Input
            prms(14).Value = ShowCartage

            prms(15) = New SqlClient.SqlParameter("@FuelLevy", SqlDbType.Decimal)
            prms(15).Direction = ParameterDirection.Input
            prms(15).Value = FuelLevy


            prms(16) = New SqlClient.SqlParameter("@RequiresLift", SqlDbType.Bit)
            prms(16).Direction = ParameterDirection.Input
            prms(16).Value = RequiresLift

            prms(17) = New SqlClient.SqlParameter("@LoadValue", SqlDbType.Decimal)
            prms(17).Direction = ParameterDirection.Input
            ' IIf turns an empty LoadValue into DBNull so the column is written as null. For
            ' example, New Nullable(Of Decimal)() sends DBNull and 12.5D sends 12.5.
            prms(17).Value = IIf(LoadValue.HasValue, LoadValue, DBNull.Value)

            prms(18) = New SqlClient.SqlParameter("@ChargeRateFuelLevy", SqlDbType.Decimal)
            prms(18).Direction = ParameterDirection.Input
            prms(18).Value = ChargeRateFuelLevy

            ' DefaultRentalType arrives as Integer but is sent as SmallInt, matching the Short
            ' property, so values must lie within -32768 to 32767.
            prms(19) = New SqlClient.SqlParameter("@DefaultRentalType", SqlDbType.SmallInt)
            prms(19).Direction = ParameterDirection.Input
            prms(19).Value = DefaultRentalType

            prms(20) = New SqlClient.SqlParameter("@isInactive", SqlDbType.Bit)
            prms(20).Direction = ParameterDirection.Input
            prms(20).Value = isInactive

            SqlHelper.ExecuteScalar(Utils.ConnectionString,
                CommandType.StoredProcedure, "Machine_Update", prms)
        End Sub
        Public Shared Sub Machine_UpdateForEstimation(
                ByVal MachineID As Integer, ByVal Capacity As Double, ByVal HourlyRate As Double, ByVal UpdatedBy As Integer, ByVal CostPerHour As Double, ByVal FloatRate As Double, ByVal ShowCartage As Boolean, ByVal ShowLoading As Boolean, ByVal ShowOther As Boolean)

            Dim prms(8) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineID

            prms(1) = New SqlClient.SqlParameter("@Capacity", SqlDbType.Decimal)
            prms(1).Direction = ParameterDirection.Input
            prms(1).Value = Capacity

            prms(2) = New SqlClient.SqlParameter("@HourlyRate", SqlDbType.Decimal)
            prms(2).Direction = ParameterDirection.Input
            prms(2).Value = HourlyRate

            prms(3) = New SqlClient.SqlParameter("@user", SqlDbType.Int)
            prms(3).Direction = ParameterDirection.Input
            prms(3).Value = UpdatedBy

            prms(4) = New SqlClient.SqlParameter("@CostPerHour", SqlDbType.Decimal)
            prms(4).Direction = ParameterDirection.Input
            prms(4).Value = CostPerHour

            prms(5) = New SqlClient.SqlParameter("@FloatRate", SqlDbType.Decimal)
            prms(5).Direction = ParameterDirection.Input
            prms(5).Value = FloatRate

            prms(6) = New SqlClient.SqlParameter("@ShowCartage", SqlDbType.Bit)
            prms(6).Direction = ParameterDirection.Input
            prms(6).Value = ShowCartage

            prms(7) = New SqlClient.SqlParameter("@ShowLoading", SqlDbType.Bit)
            prms(7).Direction = ParameterDirection.Input
            prms(7).Value = ShowLoading

            prms(8) = New SqlClient.SqlParameter("@ShowOther", SqlDbType.Bit)
            prms(8).Direction = ParameterDirection.Input
            prms(8).Value = ShowOther

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString,
                CommandType.StoredProcedure, "Machine_UpdateForEstimation", prms)
            Catch ex As Exception
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' Calls Machine_Delete with the id and the UpdateVer bytes from the loaded row. It always
        ''' returns 0 whatever the procedure does, so a failure shows only as an exception.
        ''' </summary>
        Public Shared Function DeleteMachine(
                ByVal MachineID As Integer,
                ByVal UpdateVer As Byte()) As Integer

            Dim prms(1) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineID

            prms(1) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prms(1).Direction = ParameterDirection.Input
            prms(1).Value = UpdateVer

            SqlHelper.ExecuteScalar(Utils.ConnectionString,
                CommandType.StoredProcedure, "Machine_Delete", prms)

            Return 0

        End Function
        Public Shared Sub InsertMachine(
                ByVal MachineName As String,
                ByVal Abbreviation As String,
                ByVal HasSizes As Boolean,
                ByVal DisplayOrder As Integer,
                ByVal LastUpdated As Date,
                ByVal UpdatedBy As Integer,
                ByRef UpdateVer As Byte(),
                ByRef MachineID As Integer,
                ByVal TransportationRequired As Boolean,
                ByVal UseInCustomFilter As Boolean,
                ByVal isSelfTransport As Boolean,
                ByVal MachineShowInWeb As Boolean,
                ByVal isRequireJSA As Boolean,
                ByVal isRequireMass As Boolean,
                ByVal ShowCartage As Boolean,
                ByVal PayRateFuelLevy As Decimal,
                ByVal RequiresLift As Boolean,
                ByVal LoadValue As Nullable(Of Decimal), ByVal ChargeRateFuelLevy As Decimal, ByVal DefaultRentalType As Integer, ByVal isInactive As Boolean)

            Dim prms(20) As SqlClient.SqlParameter

            prms(0) = New SqlClient.SqlParameter("@MachineName", SqlDbType.NVarChar, 255)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = MachineName

            prms(1) = New SqlClient.SqlParameter("@Abbreviation", SqlDbType.NVarChar, 40)
            prms(1).Direction = ParameterDirection.Input
            prms(1).Value = Abbreviation

            prms(2) = New SqlClient.SqlParameter("@HasSizes", SqlDbType.Bit, 0)
            prms(2).Direction = ParameterDirection.Input
            prms(2).Value = HasSizes

            prms(3) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
            prms(3).Direction = ParameterDirection.Input
            prms(3).Value = DisplayOrder

            prms(4) = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
            prms(4).Direction = ParameterDirection.Input
            prms(4).Value = LastUpdated

            prms(5) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            prms(5).Direction = ParameterDirection.Input
            prms(5).Value = UpdatedBy

            ' UpdateVer and MachineID are InputOutput, so the incoming values are sent and the
            ' procedure can write values back into the same parameter objects.
            prms(6) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            prms(6).Direction = ParameterDirection.InputOutput
            prms(6).Value = UpdateVer

            prms(7) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            prms(7).Direction = ParameterDirection.InputOutput
            prms(7).Value = MachineID

            prms(8) = New SqlClient.SqlParameter("@TransportationRequired", SqlDbType.Bit)
            prms(8).Direction = ParameterDirection.Input
            prms(8).Value = TransportationRequired

            prms(9) = New SqlClient.SqlParameter("@UseInCustomFilter", SqlDbType.Bit)
            prms(9).Direction = ParameterDirection.Input
            prms(9).Value = UseInCustomFilter

            prms(10) = New SqlClient.SqlParameter("@isSelfTransport", SqlDbType.Bit)
            prms(10).Direction = ParameterDirection.Input
            prms(10).Value = isSelfTransport

            prms(11) = New SqlClient.SqlParameter("@MachineShowInWeb", SqlDbType.Bit)
            prms(11).Direction = ParameterDirection.Input
            prms(11).Value = MachineShowInWeb

            prms(12) = New SqlClient.SqlParameter("@isRequireJSA", SqlDbType.Bit)
            prms(12).Direction = ParameterDirection.Input
            prms(12).Value = isRequireJSA

            prms(13) = New SqlClient.SqlParameter("@isRequireMass", SqlDbType.Bit)
            prms(13).Direction = ParameterDirection.Input
            prms(13).Value = isRequireMass

            prms(14) = New SqlClient.SqlParameter("@ShowCartage", SqlDbType.Bit)
            prms(14).Direction = ParameterDirection.Input
            prms(14).Value = ShowCartage

            prms(15) = New SqlClient.SqlParameter("@FuelLevy", SqlDbType.Decimal)
            prms(15).Direction = ParameterDirection.Input
            prms(15).Value = PayRateFuelLevy

            prms(16) = New SqlClient.SqlParameter("@RequiresLift", SqlDbType.Bit)
            prms(16).Direction = ParameterDirection.Input
            prms(16).Value = RequiresLift

            prms(17) = New SqlClient.SqlParameter("@LoadValue", SqlDbType.Decimal)
            prms(17).Direction = ParameterDirection.Input
            prms(17).Value = IIf(LoadValue.HasValue, LoadValue, DBNull.Value)

            prms(18) = New SqlClient.SqlParameter("@ChargeRateFuelLevy", SqlDbType.Decimal)
            prms(18).Direction = ParameterDirection.Input
            prms(18).Value = ChargeRateFuelLevy

            prms(19) = New SqlClient.SqlParameter("@DefaultRentalType", SqlDbType.SmallInt)
            prms(19).Direction = ParameterDirection.Input
            prms(19).Value = DefaultRentalType

            prms(20) = New SqlClient.SqlParameter("@isInactive", SqlDbType.Bit)
            prms(20).Direction = ParameterDirection.Input
            prms(20).Value = isInactive

            SqlHelper.ExecuteScalar(Utils.ConnectionString,
                CommandType.StoredProcedure, "Machine_Insert", prms)

            ' Output values are available only after ExecuteScalar returns, so these two reads
            ' must stay after the call. If @MachineID comes back null, CInt throws here.
            UpdateVer = CType(prms(6).Value, Byte())
            MachineID = CInt(prms(7).Value)
        End Sub

        ''' <summary>
        ''' Is an auto-property; the constructor writes its backing field _RequiresLift, which is
        ''' False when the column is missing or null.
        ''' </summary>
        Public Property RequiresLift As Boolean

#End Region
        ''' <summary>
        ''' Is 0 for an object built with the parameterless constructor. InsertMachine is Shared and
        ''' never sets this field, so the caller must copy in its ByRef MachineID.
        ''' </summary>
        Private m_MachineID As Integer = 0
        Public Property MachineID() As Integer
            Get
                Return m_MachineID
            End Get
            Set(value As Integer)
                m_MachineID = value
            End Set
        End Property

        Private m_isRequireJSA As Boolean = False
        Public Property isRequireJSA() As Boolean
            Get
                Return m_isRequireJSA
            End Get
            Set(value As Boolean)
                m_isRequireJSA = value
            End Set
        End Property
        Private m_isSelfTransport As Boolean = False
        Public Property isSelfTransport() As Boolean
            Get
                Return m_isSelfTransport
            End Get
            Set(value As Boolean)
                m_isSelfTransport = value
            End Set
        End Property
        Private m_MachineShowInWeb As Boolean = False
        Public Property MachineShowInWeb() As Boolean
            Get
                Return m_MachineShowInWeb
            End Get
            Set(value As Boolean)
                m_MachineShowInWeb = value
            End Set
        End Property
        Private m_TransportationRequired As Boolean = False
        Public Property TransportationRequired() As Boolean
            Get
                Return m_TransportationRequired
            End Get
            Set(value As Boolean)
                m_TransportationRequired = value
            End Set
        End Property
        Private m_MachineName As String = ""
        Public Property MachineName() As String
            Get
                Return m_MachineName
            End Get
            Set(value As String)
                m_MachineName = value
            End Set
        End Property
        Private m_Abbreviation As String = ""
        Public Property Abbreviation() As String
            Get
                Return m_Abbreviation
            End Get
            Set(value As String)
                m_Abbreviation = value
            End Set
        End Property
        Private m_UseInCustomFilter As Boolean = False
        Public Property UseInCustomFilter() As Boolean
            Get
                Return m_UseInCustomFilter
            End Get
            Set(value As Boolean)
                m_UseInCustomFilter = value
            End Set
        End Property
        Private m_HasSizes As Boolean = False
        Public Property HasSizes() As Boolean
            Get
                Return m_HasSizes
            End Get
            Set(value As Boolean)
                m_HasSizes = value
            End Set
        End Property
        ''' <summary>
        ''' Is 0 both when the row's DisplayOrder is null and when the object was never loaded.
        ''' UpdateOrd changes the stored value without touching this field.
        ''' </summary>
        Private m_DisplayOrder As Integer = 0
        Public Property DisplayOrder() As Integer
            Get
                Return m_DisplayOrder
            End Get
            Set(value As Integer)
                m_DisplayOrder = value
            End Set
        End Property
        Private m_FuelLevy As Decimal = 0
        Public Property FuelLevy() As Decimal
            Get
                Return m_FuelLevy
            End Get
            Set(value As Decimal)
                m_FuelLevy = value
            End Set
        End Property

        ''' <summary>
        ''' Is an auto-property; the constructor sets its backing field _isInactive, which is False
        ''' when the column is missing or null.
        ''' </summary>
        Public Property isInactive As Boolean
        Private _ChargeRateFuelLevy As Decimal
        Public Property ChargeRateFuelLevy() As Decimal
            Get
                Return _ChargeRateFuelLevy
            End Get
            Set(value As Decimal)
                _ChargeRateFuelLevy = value
            End Set
        End Property
        ''' <summary>
        ''' Date.MinValue marks an object not loaded from a row, since the constructor always
        ''' overwrites this field from the LastUpdated column, which must be non-null.
        ''' </summary>
        Private m_LastUpdated As Date = Date.MinValue
        Public Property LastUpdated() As Date
            Get
                Return m_LastUpdated
            End Get
            Set(value As Date)
                m_LastUpdated = value
            End Set
        End Property
        Private m_UpdatedBy As Integer = 0
        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(value As Integer)
                m_UpdatedBy = value
            End Set
        End Property
        ''' <summary>
        ''' Is Nothing until loaded from a row; this is the value to pass to UpdateMachine and
        ''' DeleteMachine.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(value As Byte())
                m_UpdateVer = value
            End Set
        End Property
        Private m_isRequireMass As Boolean = False
        Public Property isRequireMass() As Boolean
            Get
                Return m_isRequireMass
            End Get
            Set(value As Boolean)
                m_isRequireMass = value
            End Set
        End Property
        Private m_ShowCartage As Boolean = False
        Public Property ShowCartage() As Boolean
            Get
                Return m_ShowCartage
            End Get
            Set(value As Boolean)
                m_ShowCartage = value
            End Set
        End Property

    End Class

End Namespace
