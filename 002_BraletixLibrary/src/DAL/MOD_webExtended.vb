' Wraps several stored procedures as shared functions of the partial class webExtended, and
' declares plain types shaped to receive JSON payloads about jobs, trucks, linked jobs and booking
' equipment. Each data method builds a typed SqlParameter array and calls SqlHelper.ExecuteDataset
' against ConnectionString. On any exception it logs through LogError.Write and returns Nothing.
' All data methods but GetSupplierMachineInfo also return Nothing when no DataSet, no table or an
' empty first table comes back, so Nothing means either no rows or a logged failure. The methods
' share no state beyond ConnectionString, need no call order, and the JSON types hold data only,
' nesting dump sites, loads and materials as lists.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Web.Script.Serialization
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports Braletix.Library.Mail
Imports System.Net.Mime.MediaTypeNames

Namespace DAL
    Partial Public Class webExtended

#Region "AH Job Sheets"
        ''' <summary>
        ''' Runs AH_GetJobsByDate over the DateFrom to DateTo range and returns the whole DataSet
        ''' only when its first table has at least one row; a missing DataSet, no tables or an empty
        ''' first table all give Nothing, so callers test for Nothing rather than counting rows.
        ''' </summary>
        Public Shared Function AH_GetJobsByDate(ByVal DateFrom As Date, DateTo As Date) As DataSet
            ' params(1) declares an array of two elements in VB, one slot per procedure parameter;
            ' the bound must grow with any parameter added.
            Dim params(1) As SqlParameter
            ' DateTime maps to SQL Server datetime, which only accepts dates from 1753 onward, so
            ' an unset Date (Date.MinValue) fails on execution, lands in the Catch and yields
            ' Nothing.
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetJobsByDate", params)
                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        ' Only the first table is tested; a DataSet whose first table is empty is
                        ' dropped even if later tables hold rows.
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed, and control falls through to the final
                ' return.
                LogError.Write(ex)
            End Try
            ' Reached only after a caught exception, because every path inside the Try returns.
            Return Nothing
        End Function
#End Region

#Region "AH Subcontractor Board Management"
        ''' <summary>
        ''' Sends all thirteen filter and display arguments to ProcSchedule2017 and applies the same
        ''' empty-result rule as the other board calls; beyond typing the parameters the method adds
        ''' no logic, so what Mode, Ids and ShowType select is decided by the procedure.
        ''' </summary>
        Public Shared Function AH_GetSubcontractorBoardData(ByVal SupplierIds As String, ByVal MachineIds As String, ByVal FromDate As Date, ByVal ToDate As Date,
                                                 ByVal ShowType As Integer, ByVal ShowAccumulatedHours As Boolean,
                                                 ByVal FilterBySupplierMachineID As Integer, ByVal FilterBySupplierContactID As Integer, ByVal IsHour As Boolean, ByVal AvailableOnly As Boolean, ByVal CellDefaultColor As String,
                                                 ByVal Mode As String, ByVal Ids As String) As DataSet

            ' Upper bound 12 gives thirteen slots, params(0) through params(12), matching the
            ' thirteen assignments below.
            Dim params(12) As SqlParameter

            ' The id lists travel as a single VarChar of up to 8000 characters, the longest
            ' non-MAX varchar SQL Server allows.
            params(0) = New SqlParameter("@SupplierIds", SqlDbType.VarChar, 8000)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierIds

            params(1) = New SqlParameter("@MachineIds", SqlDbType.VarChar, 8000)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineIds

            params(2) = New SqlParameter("@FromDate", SqlDbType.DateTime)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = FromDate

            params(3) = New SqlParameter("@ToDate", SqlDbType.DateTime)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = ToDate

            params(4) = New SqlParameter("@showType", SqlDbType.Int)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = ShowType

            ' Boolean arguments go out as Bit, so True is sent as 1 and False as 0.
            params(5) = New SqlParameter("@showAccumulatedHours", SqlDbType.Bit)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = ShowAccumulatedHours

            params(6) = New SqlParameter("@FilterBySupplierMachineID", SqlDbType.Int)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = FilterBySupplierMachineID

            params(7) = New SqlParameter("@FilterBySupplierContactID", SqlDbType.Int)
            params(7).Direction = ParameterDirection.Input
            params(7).Value = FilterBySupplierContactID

            params(8) = New SqlParameter("@isHour", SqlDbType.Bit)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = IsHour

            params(9) = New SqlParameter("@AvailableOnly", SqlDbType.Bit)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = AvailableOnly

            ' CellDefaultColor is passed through as text of at most 50 characters; no format check
            ' happens here.
            params(10) = New SqlParameter("@CellDefaultColor", SqlDbType.VarChar, 50)
            params(10).Direction = ParameterDirection.Input
            params(10).Value = CellDefaultColor

            params(11) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
            params(11).Direction = ParameterDirection.Input
            params(11).Value = Mode

            params(12) = New SqlParameter("@Ids", SqlDbType.VarChar, 8000)
            params(12).Direction = ParameterDirection.Input
            params(12).Value = Ids

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ProcSchedule2017", params)
                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception, including a failed connection or a rejected date, comes back as
                ' Nothing, the same as an empty board. The exception is written to LogError first.
                LogError.Write(ex)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' The procedure takes no parameters, so Nothing is passed for the array. Returns Nothing
        ''' on an empty first table or on any exception, which is logged.
        ''' </summary>
        Public Shared Function AH_GetSubcontractorBoardOptions() As DataSet

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Remote_VisualiseOptions", Nothing)

                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Looks up tooltip rows for one board cell through Remote_VisualiseToolTip, keyed by Mode,
        ''' BookingDate, Id and SpecificHour, and returns Nothing when the first table is empty or
        ''' the call throws.
        ''' </summary>
        Public Shared Function AH_GetSubcontractorBoardToolTip(ByVal Mode As String, ByVal BookingDate As Date, ByVal Id As Integer, ByVal SpecificHour As Integer) As DataSet

            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Mode

            ' The method argument BookingDate goes to the procedure as @date; the names differ, so
            ' renaming either side must keep the SqlParameter name in step with the procedure.
            params(1) = New SqlParameter("@date", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = BookingDate

            params(2) = New SqlParameter("@id", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = Id

            params(3) = New SqlParameter("@SpecificHour", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SpecificHour

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Remote_VisualiseToolTip", params)

                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Returns Nothing on an empty first table or on any exception, which is logged.
        ''' </summary>
        Public Shared Function AH_GetWorkerTypes() As DataSet

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Remote_GetWorkerTypes", Nothing)

                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
                Return Nothing

            End Try

        End Function


#End Region

#Region "web_GetAssetBySupplierMachineConfigID"
        ''' <summary>
        ''' Fetches asset rows for one SupplierMachineConfigID through
        ''' web_GetAssetBySupplierMachineConfigID; an id with no match gives an empty first table
        ''' and so Nothing, indistinguishable from a logged failure.
        ''' </summary>
        Public Shared Function QR_GetAssetDetails(ByVal SupplierMachineConfigID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineConfigID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetAssetBySupplierMachineConfigID", params)
                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing

        End Function
#End Region

#Region "web_GetOperatorBySupplierContactID"
        ''' <summary>
        ''' Same shape as QR_GetAssetDetails but keyed by SupplierContactID; an exception is logged
        ''' and falls through to the final Return Nothing.
        ''' </summary>
        Public Shared Function QR_GetOperatorDetails(ByVal SupplierContactID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetOperatorBySupplierContactID", params)
                If IsNothing(ds) Then
                    Return Nothing
                Else
                    If ds.Tables.Count < 1 Then
                        Return Nothing
                    Else
                        If ds.Tables(0).Rows.Count < 1 Then
                            Return Nothing
                        Else
                            Return ds
                        End If
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Wrapper for a JSON object holding a single BookingEquipmentJSON array, one
        ''' SupplierEquipment per element; the JsonProperty names match the property names exactly.
        ''' </summary>
        Private Class ParseBookingEquipmentJSONData
            <JsonProperty("BookingEquipmentJSON")>
            Public Property BookingEquipmentJSON As List(Of SupplierEquipment)
        End Class
        ''' <summary>
        ''' bookingEquipmentId is a plain Integer, so a missing key leaves 0 and a JSON null fails
        ''' deserialization, while the nullable supplierEquipmentId takes Nothing for null or
        ''' absence.
        ''' </summary>
        Private Class SupplierEquipment
            <JsonProperty("bookingEquipmentId")>
            Public Property bookingEquipmentId As Integer
            <JsonProperty("supplierEquipmentId")>
            Public Property supplierEquipmentId As Nullable(Of Long)
        End Class
#End Region


#Region "get supplier machine info"
        ''' <summary>
        ''' Unlike the methods above, returns whatever SqlHelper gives back, including a DataSet
        ''' with no tables or an empty first table, so callers must check rows themselves; only an
        ''' exception turns into Nothing.
        ''' </summary>
        Public Shared Function GetSupplierMachineInfo(ByVal SupplierMachineID As Integer) As DataSet
            Try
                ' The parameter array is built inside the Try, so a failure while building it
                ' would also be logged and return Nothing.
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = SupplierMachineID

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetSupplierMachineInfo", params)
            Catch ex As Exception
                LogError.Write(ex)
                Return Nothing
            End Try

        End Function
#End Region


#Region "file attachment link"
        ''' <summary>
        ''' Nested public type, reached from outside as webExtended.FileAttachmentJSONData; it
        ''' carries only an integer attachment id.
        ''' </summary>
        Public Class FileAttachmentJSONData
            Public Property FileAttachmentID As Integer
        End Class
#End Region
    End Class

#Region "Parse Job JSON Data"
    ''' <summary>
    ''' Target type for a job submission; bookingId, supplierContactID and machineID are Long and
    ''' the GPS values Double, so a JSON value that cannot convert to a number makes deserialization
    ''' fail, while times, notes and the remaining fields stay strings.
    ''' </summary>
    Public Class ParseJobJSONData
        Public Property bookingId As Long
        Public Property supplierContactID As Long
        Public Property gpslat As Double
        Public Property gpslong As Double
        Public Property machineID As Long
        ''' <summary>
        ''' The brackets are VB identifier escaping only; the property and its JSON key are both
        ''' named started.
        ''' </summary>
        Public Property [started] As String
        Public Property finished As String
        Public Property lunch As String
        Public Property leaveDepot As String
        Public Property depotReturn As String
        Public Property travelTime As String
        Public Property toll As String
        Public Property ponumber As String
        Public Property jobNumber As String
        Public Property jobNotes As String
        Public Property workdescription As String
        Public Property contactname As String
        Public Property contactemail As String
        Public Property imagedata As String
        Public Property requiredJSA As String
        Public Property attachments As String
        ''' <summary>
        ''' Defaults to an empty string, so a payload that omits workArea yields "" rather than
        ''' Nothing; an explicit JSON null can still overwrite it.
        ''' </summary>
        Public Property workArea As String = ""
        ''' <summary>
        ''' Load data nests from dumpSiteList to ParseJobDumpsite to LoadData to ParseJobLoadData to
        ''' Material; absent arrays leave these lists as Nothing, not empty.
        ''' </summary>
        Public Property dumpSiteList As List(Of ParseJobDumpsite)
        Public Property sitephotos As List(Of ParseJobSitePhoto)
    End Class

    ''' <summary>
    ''' Photos are grouped per jobID as a list of strings, and each group may carry its own dump
    ''' site list of the same shape ParseJobJSONData uses.
    ''' </summary>
    Public Class ParseJobSitePhoto
        Public Property jobID As String
        Public Property sitephotos As List(Of String)
        Public Property dumpSiteList As List(Of ParseJobDumpsite)
    End Class
    Public Class ParseJobDumpsite
        Public Property jobId As String
        Public Property LoadData As List(Of ParseJobLoadData)
    End Class

    ''' <summary>
    ''' dumpid is the only Integer in this chain; material values and quantities are strings, so any
    ''' arithmetic on them needs parsing by the caller.
    ''' </summary>
    Public Class ParseJobLoadData
        Public Property head As String
        Public Property dumpid As Integer
        Public Property Material As List(Of ParseJobMaterial)
    End Class
    Public Class ParseJobMaterial
        Public Property value As String
        Public Property name As String
        Public Property qty As String
        Public Property halfVal As String
        Public Property materialid As String
        Public Property Image As String
    End Class


#End Region

#Region "Parse Truck JSON Data"
    ''' <summary>
    ''' Truck counterpart of ParseJobJSONData in which even jobID, GPS and machineID are strings, so
    ''' any JSON scalar is accepted and numeric checks fall to the code that consumes it.
    ''' </summary>
    Public Class ParseTruckJSONData
        Public Property jobID As String
        Public Property supplierContactID As String
        Public Property gpslong As String
        Public Property gpslat As String
        Public Property machineID As String
        Public Property [started] As String
        Public Property finished As String
        Public Property lunch As String
        Public Property travelTime As String
        Public Property ponumber As String
        Public Property workdescription As String
        Public Property loadcontactname As String
        Public Property loadcontactemail As String
        Public Property loadcontactsignature As String
        Public Property imagedata As String
        Public Property loads As String
        Public Property matchString As String
        Public Property attachmentEmailString As String
        Public Property sitephotos As List(Of ParseTruckSitePhoto)
        Public Property loadsDetails As String
        Public Property docketPhotos As List(Of String)
        Public Property unloadcontactname As String
        Public Property unloadcontactemail As String
        Public Property unloadSignature As String
        Public Property jobNumber As String
        Public Property jobNotes As String
        ''' <summary>
        ''' workArea and tolls both default to "" for payloads that omit them.
        ''' </summary>
        Public Property workArea As String = ""
        Public Property tolls As String = ""
        ''' <summary>
        ''' Each break is a start, finish and notes triple of strings; these types check no ordering
        ''' or overlap between breaks.
        ''' </summary>
        Public Property breaks As List(Of ParseTruckBreak)
    End Class
    Public Class ParseTruckBreak
        Public Property start As String
        Public Property finish As String
        Public Property notes As String
    End Class
    Public Class ParseTruckSitePhoto
        Public Property jobID As String
        Public Property sitephotos As List(Of String)
    End Class
#End Region

#Region "Parse LinkedJob JSON Data"
    ''' <summary>
    ''' Linked-job payload; unlike ParseJobJSONData, ids and GPS are strings and requiredJSA is a
    ''' Boolean, so the same key expects a different JSON type here.
    ''' </summary>
    Public Class LinkedJobJSONData
        Public Property bookingId As String
        Public Property supplierContactID As String
        Public Property gpslat As String
        Public Property gpslong As String
        Public Property machineID As String
        Public Property ponumber As String
        Public Property workdescription As String
        Public Property contactname As String
        Public Property contactemail As String
        Public Property imagedata As String
        Public Property assets As List(Of LinkedJobAsset)
        Public Property jobNumber As String
        Public Property jobNotes As String
        Public Property requiredJSA As Boolean
        Public Property loads As String
        ''' <summary>
        ''' Reuses ParseJobDumpsite, so dump site loads for linked jobs share the nested load and
        ''' material shape of ordinary jobs.
        ''' </summary>
        Public Property dumpSiteList As List(Of ParseJobDumpsite)
    End Class
#End Region
End Namespace
