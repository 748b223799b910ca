' Reads machine availability through stored procedures called with SqlHelper, looked up by
' supplier, by machine configuration or by a date window. Each method builds its own input
' parameters, and the methods share no state. The DataSet and Machine lookups treat a missing
' DataSet, a DataSet with no tables and an empty first table the same way: each returns Nothing,
' so callers need only one null check. Exceptions are logged through LogError and then end in
' Nothing or False instead of reaching the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL

    Public Class MachineAvailabilityExtended
        ' Name	: SelectAllMachinesAvailabilityBySupplier()
        ' REV NO. / Date
        '      #1 / Jul18, 2010 : new sp: MachineAvailability_SelectAll_By_SupplierID
        '      #2 / Aug5, 2013: add left join to get machinename for name raw reports
        Public Shared Function SelectAllMachinesAvailabilityBySupplier(ByVal SupplierID As Integer) As DataSet
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineAvailability_SelectAll_By_SupplierID", pars)
                ' All three guards return Nothing, so a supplier with no availability rows looks
                ' the same to the caller as a query that produced no result.
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                Return ds
            Catch ex As Exception
                ' The error is logged with its message and stack trace, and control then falls
                ' through to the final Return Nothing.
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        ' Name	: CheckMachineAvailableFromList()
        ' REV NO. / Date
        '      #1 / 13-Apr-10
        Public Shared Function CheckMachineAvailableFromList(ByVal SupplierID As Integer, ByVal LookUpDate As Date) As Boolean
            Dim pars(1) As SqlParameter
            pars(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierID
            ' FormatDateTime with ShortDate turns the date into short-date text with no time part,
            ' so only the day is sent. A LookUpDate of some day at 15:30 reaches the procedure as
            ' that day's date.
            pars(1) = New SqlParameter("@LookUpDate", SqlDbType.DateTime, 0) : pars(1).Direction = ParameterDirection.Input : pars(1).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            Try
                ' The scalar is read as a count, and any value above 0 returns True. A null scalar
                ' converts to 0 through CInt and gives False.
                If CInt(SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineAvailability_CheckAvailabilityInList", pars)) > 0 Then Return True
                Return False
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ' False is also the failure result, so a caller cannot tell a database error from
                ' no match.
                Return False
            End Try
        End Function
        ' Name	: SelectMachine_BySupplierMachineConfigID()
        ' Explain:
        '  MANAGEMENT #573 Machine Request Gathering
        ' REV NO. / Date
        '      #1 / 28-Oct-13 : select machine by SupplierMachineConfigID
        Public Shared Function SelectMachine_BySupplierMachineConfigID(ByVal SupplierMachineConfigID As Integer) As Machine
            Dim pars(0) As SqlParameter
            pars(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = SupplierMachineConfigID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineAvailability_SelectMachine_By_SupplierMachineConfigID", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                ' Only the first row is mapped into a Machine, and any further rows are ignored.
                Return New Machine(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        '#573 Machine Request Gathering: Select all MachineAvailability at given date
        Public Shared Function SelectAllMachineRequest(ByVal DateAvailable As DateTime) As DataSet
            Dim pars(1) As SqlParameter
            'get records +/- 1 day from the date availabel parameter
            pars(0) = New SqlParameter("@DateAvailableStart", SqlDbType.DateTime, 0) : pars(0).Direction = ParameterDirection.Input : pars(0).Value = DateAvailable.AddDays(-1)
            ' For a DateAvailable of day D at 09:00, the window runs from D minus one at 09:00 to
            ' D plus one at 09:00. The time of day is kept on both ends, so this is not a
            ' whole-day range.
            pars(1) = New SqlParameter("@DateAvailableEnd", SqlDbType.DateTime, 0) : pars(1).Direction = ParameterDirection.Input : pars(1).Value = DateAvailable.AddDays(1)

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineAvailability_SelectAll_By_Dates", pars)
                If ds Is Nothing Then : Return Nothing : End If
                If ds.Tables.Count < 1 Then : Return Nothing : End If
                If ds.Tables(0).Rows.Count < 1 Then : Return Nothing : End If
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

    End Class

End Namespace
