' Runs stored procedures for supplier machine configuration links. It reads the asset IDs linked
' to a configuration, lists configurations by machine and supplier or by ID, saves a set of link
' IDs, and fetches booking-fleet detail links for a date window. Only the machine-and-supplier
' lookup catches and logs exceptions; the other methods let database errors reach the caller.
' Every call opens its own connection through the shared connection string, so no state is kept
' between calls.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Namespace DAL
Public Class SupplierMachineConfigLinkExtended
    ''' <summary>
    ''' Calls spAssetScreen in the fixed validate_out_ofservice_linkedAssets mode and returns the
    ''' assetIds column of the first row of the first table as text. There is no Try block, so an
    ''' empty result raises an exception in the caller.
    ''' </summary>
    Public Shared Function getAssetsLinkedToMe(ByVal SupplierMachineConfigID As Integer) As String
        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = SupplierMachineConfigID

        parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "validate_out_ofservice_linkedAssets"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetScreen", parameters).Tables(0).Rows(0)("assetIds").ToString
    End Function
    ''' <summary>
    ''' Filters by both machine and supplier. Unlike its neighbours, it logs a failure instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineConfigLinkByMachineID(ByVal MachineID As Integer, ByVal SupplierID As Integer) As DataSet
        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = MachineID

        parameters(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = SupplierID


        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_SelectAllSupplierMachineConfigByMachineID", parameters)

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        ' This line is reached only when the query threw, so callers get Nothing rather than an
        ' exception.
        Return Nothing
    End Function
    Public Shared Function SelectAllSupplierMachineConfigByID(ByVal SupplierMachineConfigID As Integer) As DataSet
        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = SupplierMachineConfigID

        ' There is no Try block, so errors from the procedure go straight to the caller.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_SelectAllByID", parameters)
    End Function
    ''' <summary>
    ''' LinkIds is passed through as one VarChar value. Nothing is parsed or checked here, so its
    ''' format is whatever SupplierMachineConfigLink_Save accepts.
    ''' </summary>
    Public Shared Sub SupplierMachineConfigLink_Save(ByVal SupplierMachineConfigID As Integer, ByVal LinkIds As String)
        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = SupplierMachineConfigID

        parameters(1) = New SqlParameter("@LinkIds", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = LinkIds
        ' ExecuteDataset only runs the save here, and the returned DataSet is discarded.
        SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_Save", parameters)

    End Sub
    ''' <summary>
    ''' Builds seven filters for BookingFleet_GetDetailLinks and returns the procedure's DataSet
    ''' unchanged. Both dates are optional: a date with a year of 1900 or earlier is sent as NULL.
    ''' </summary>
    Public Shared Function BookingFleet_GetLink(ByVal MachineID As Integer, ByVal SupplierID As Integer, ByVal BookingID As Integer,
                                                ByVal CurrentSupplierMachineConfigID As Integer, ByVal FromDate As Date, ByVal ToDate As Date, isMasterRowSelected As Boolean) As DataSet
        Dim parameters(6) As SqlParameter

        parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = MachineID

        parameters(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = SupplierID

        parameters(2) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = BookingID

        parameters(3) = New SqlParameter("@CurrentSupplierMachineConfigID", SqlDbType.Int, 0)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = CurrentSupplierMachineConfigID

        parameters(4) = New SqlParameter("@FromDate", SqlDbType.Date, 0)
        parameters(4).Direction = ParameterDirection.Input
        ' A year of 1900 or earlier means no date. For example, an unset Date has year 1 and is
        ' sent as DBNull, and any date in 1900 is also sent as DBNull. A date in year 1901 is sent
        ' as given.
        If FromDate.Year > 1900 Then
            parameters(4).Value = FromDate
        Else
            parameters(4).Value = DBNull.Value
        End If

        parameters(5) = New SqlParameter("@ToDate", SqlDbType.Date, 0)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = ToDate
        ' Uses the same rule as FromDate, so an unset ToDate leaves the window open at the end.
        If ToDate.Year > 1900 Then
            parameters(5).Value = ToDate
        Else
            parameters(5).Value = DBNull.Value
        End If


        ' The Boolean flag travels as a SQL bit.
        parameters(6) = New SqlParameter("@isMasterRowSelected", SqlDbType.Bit, 0)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = isMasterRowSelected

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingFleet_GetDetailLinks", parameters)

    End Function

End Class
End Namespace
