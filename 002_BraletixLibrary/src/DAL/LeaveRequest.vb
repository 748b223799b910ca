' Wraps the leave-request stored procedures in shared methods, and the same class also serves as
' the data shape for a single leave request. Most lookups and the status update call
' spLeaveRequest with a @mode string that selects the branch to run: SEARCH, outstanding,
' default_search_period, edit, images or update_status. The report instead reads from the separate
' rptLeaveRequest procedure. Each query keeps only the first result table, so any further result
' sets are dropped. The instance properties carry the request's contact, its dates and times as
' strings, a reason code, notes and up to four images, each image with a fixed JSON name.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json

Namespace DAL

Public Class LeaveRequest

    ''' <summary>
    ''' Builds seven input parameters for SEARCH mode; the two supplier filters become SQL NULL
    ''' unless positive, so SupplierID 0 is sent as DBNull while SupplierID 42 is sent as 42.
    ''' </summary>
    Public Shared Function Search(FromDate As Date, ToDate As Date, Status As Integer, SupplierID As Long, SupplierContactID As Long, Optional timesheetID As Long = 0, Optional SupplierTypeId As Integer = 0) As DataTable

        Dim arParams(6) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = FromDate}
        arParams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = ToDate}
        ' IIf evaluates both branches and returns Object, so the parameter value is either the
        ' boxed Long or DBNull.Value.
        arParams(2) = New SqlParameter("@SupplierID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = IIf(SupplierID > 0, SupplierID, DBNull.Value)}
        arParams(3) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = IIf(SupplierContactID > 0, SupplierContactID, DBNull.Value)}
        arParams(4) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "SEARCH"}
        ' Unlike the supplier filters, timesheetID and SupplierTypeId are passed as given, so
        ' their default of 0 reaches the procedure as 0 rather than NULL; SupplierTypeId is also
        ' widened from Integer to BigInt.
        arParams(5) = New SqlParameter("@Id", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = timesheetID}
        arParams(6) = New SqlParameter("@SupplierTypeId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = SupplierTypeId}


        ' SqlHelper is given the shared connection string rather than an open connection, and only
        ' the first table of the returned DataSet is kept.
        Search = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' The Integer contact ID is sent as a BigInt, and a zero is passed through as 0 rather than
    ''' NULL, unlike in Search.
    ''' </summary>
    Public Shared Function GetOutstandingLeaveRequests(SupplierContactID As Integer) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = SupplierContactID}
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "outstanding"}

        GetOutstandingLeaveRequests = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' Returns the first row of the first table, so if the procedure yields no rows, Rows(0) throws
    ''' IndexOutOfRangeException instead of returning Nothing.
    ''' </summary>
    Public Shared Function defaultSearchPeriod() As DataRow

        Dim arParams(0) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "default_search_period"}

        defaultSearchPeriod = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams).Tables(0).Rows(0)

    End Function

    Public Shared Function rptLeaveRequest(fromdate As Date, todate As Date) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@fromdate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = fromdate}
        arParams(1) = New SqlParameter("@todate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = todate}

        rptLeaveRequest = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptLeaveRequest", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' The edit branch receives the caller's userId alongside the request Id.
    ''' </summary>
    Public Shared Function getLeaveRequestById(LeaveRequestId As Integer, userId As Integer) As DataTable

        Dim arParams(2) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = LeaveRequestId}
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "edit"}
        arParams(2) = New SqlParameter("@userId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = userId}

        getLeaveRequestById = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams).Tables(0)

    End Function

    Public Shared Function getLeaveRequestImagesById(LeaveRequestId As Integer) As DataTable

        Dim arParams(2) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = LeaveRequestId}
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "images"}

        getLeaveRequestImagesById = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' Runs the update_status branch without reading any results; the alert ID and the new status
    ''' travel with the acting userId, and a SqlException from the call reaches the caller.
    ''' </summary>
    Public Shared Sub updateLeaveRequestStatus(LeaveRequestId As Integer, userId As Integer, alertId As Integer, status As Integer)

        Dim arParams(4) As SqlParameter

        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = LeaveRequestId}
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "update_status"}
        arParams(2) = New SqlParameter("@userId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = userId}
        arParams(3) = New SqlParameter("@alertId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = alertId}
        arParams(4) = New SqlParameter("@status", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = status}
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", arParams)

    End Sub

    ''' <summary>
    ''' Dates and times are held as strings, so no format is checked when they are set or
    ''' deserialized.
    ''' </summary>
    Public Property supplierContactID As Integer
    Public Property startDate As String
    Public Property endDate As String
    Public Property startTime As String
    Public Property endTime As String
    Public Property reason As Integer
    Public Property notes As String

    ''' <summary>
    ''' Each image property keeps an explicit JSON name through its attribute, and its backing field
    ''' is read and written unchanged.
    ''' </summary>
    Private mimage1 As String
    <JsonProperty("image1")>
    Public Property image1 As String
        Get
            Return mimage1
        End Get
        Set(value As String)
            mimage1 = value
        End Set
    End Property

    Private mimage2 As String
    <JsonProperty("image2")>
    Public Property image2 As String
        Get
            Return mimage2
        End Get
        Set(value As String)
            mimage2 = value
        End Set
    End Property

    Private mimage3 As String
    <JsonProperty("image3")>
    Public Property image3 As String
        Get
            Return mimage3
        End Get
        Set(value As String)
            mimage3 = value
        End Set
    End Property

    Private mimage4 As String
    <JsonProperty("image4")>
    Public Property image4 As String
        Get
            Return mimage4
        End Get
        Set(value As String)
            mimage4 = value
        End Set
    End Property

End Class
End Namespace
