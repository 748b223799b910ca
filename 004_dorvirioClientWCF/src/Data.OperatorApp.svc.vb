Imports System.ServiceModel.Activation
Imports _dorvirio.ClientWCF.Utils
Imports Braletix.Library
Imports Newtonsoft.Json
Imports Maintain365.Library.DAL
Imports Newtonsoft.Json.Linq
Imports Braletix.Library.DAL
Imports System.Net.Mime.MediaTypeNames

Partial Public Class Data : Implements IService1
#Region "Data Access"


    ''' <summary>
    ''' Returns the equipment rows for one supplier contact as the byte array that
    ''' Utils.CompressDataSet builds. Every DataSet lookup in this class uses the same three-way
    ''' result: the encoded result set when its first table has rows, an encoded DataSet named
    ''' "EMPTY" when the lookup gives Nothing or a first table with no rows, and Nothing when
    ''' anything throws. A client can therefore tell "no data" (a non-null payload named EMPTY) from
    ''' "failure" (null).
    ''' </summary>
    Public Function GetEquipmentListing(SupplierContactID As Integer) As Byte() Implements IService1.GetEquipmentListing
        Try
            Dim ds As DataSet
            ' The supplier contact ID is passed through unchanged; any check that the contact
            ' exists is left to the data layer, and an unknown ID simply reaches the EMPTY branch
            ' if the lookup returns no rows.
            ds = Braletix.Library.DAL.webExtended.GetEquipmentListingBySupplierContactID(SupplierContactID)
            If Not ds Is Nothing Then
                ' Only the first table's row count decides. If table 0 is empty, the whole set is
                ' replaced by EMPTY even when later tables hold rows. A DataSet with no tables
                ' makes Tables(0) throw, and the Catch turns that into Nothing rather than EMPTY.
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            ' The placeholder has no tables, so its DataSetName "EMPTY" is the only marker the
            ' caller gets. Renaming it changes what clients recognise as "no results".
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            ' The caller only sees Nothing, so this log entry is the only record of what went
            ' wrong.
            m_log.Error("GetEquipmentListing :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Looks up an asset by the string read from a QR code. The value is passed through untouched,
    ''' so any trimming or format checks happen in the data layer. For example, a lookup returning
    ''' one table with 1 row yields that set encoded, and 0 rows yields the EMPTY placeholder.
    ''' </summary>
    Public Function GetAssetByQRCode(AssetID As String) As Byte() Implements IService1.GetAssetByQRCode
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetAssetByQRCode(AssetID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetAssetByQRCode :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fetches the pre-start fault rows for one job, with the same rows / EMPTY / Nothing result as
    ''' GetEquipmentListing.
    ''' </summary>
    Public Function GetPreStartFaults(JobID As Integer) As Byte() Implements IService1.GetPreStartFaults
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetPreStartFaults(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartFaults :: ", ex)
            Return Nothing
        End Try
    End Function
    
    ''' <summary>
    ''' Reads webExtended.GetDBYD for the given job and returns its rows, the EMPTY placeholder, or
    ''' Nothing on error, like the other job lookups.
    ''' </summary>
    Public Function GetDBYD(JobID As Integer) As Byte() Implements IService1.GetDBYD
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetDBYD(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartFaults :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the pre-start answers already recorded against one job. When the job has no answers
    ''' yet, the client receives EMPTY rather than Nothing.
    ''' </summary>
    Public Function GetPreStartAnswers(JobID As Integer) As Byte() Implements IService1.GetPreStartAnswers
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetPreStartAnswers(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartAnswers :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Takes no argument and returns the full pre-start question set, unfiltered. The two methods
    ''' that follow narrow the same kind of data by job or by machine.
    ''' </summary>
    Public Function GetPreStartQuestions() As Byte() Implements IService1.GetPreStartQuestions
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetPreStartQuestions()
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartQuestions :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Narrows the pre-start questions to those the data layer links to one job ID.
    ''' </summary>
    Public Function GetPreStartQuestionsByJobID(JobID As Integer) As Byte() Implements IService1.GetPreStartQuestionsByJobID
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetPreStartQuestionsByJobID(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartQuestions :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Narrows the pre-start questions to one machine ID. A machine with no questions returns
    ''' EMPTY, not an error.
    ''' </summary>
    Public Function GetPreStartQuestionsByMachineID(MachineID As Integer) As Byte() Implements IService1.GetPreStartQuestionsByMachineID
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetPreStartQuestionsByMachineID(MachineID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetPreStartQuestions :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists an operator's jobs within a date range. The first and fourth arguments of
    ''' GetJobsForOperator are fixed at -1, so only the supplier, the contact and the dates come
    ''' from the caller. The dates come first in this signature but last in the data-layer call, so
    ''' check the order when editing either one.
    ''' </summary>
    Public Function GetJobHistoryForOperator(DateFrom As Date, DateTo As Date, SupplierID As Integer, SupplierContactID As Integer) As Byte() Implements IService1.GetJobHistoryForOperator
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetJobsForOperator(-1, SupplierID, SupplierContactID, -1, DateFrom, DateTo)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetJobHistoryForOperator :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one operator's timesheet rows for a date range. The data-layer call takes the
    ''' contact ID first and then the dates, the reverse of this method's parameter order.
    ''' </summary>
    Public Function GetTimesheetByOperator(DateFrom As Date, DateTo As Date, SupplierContactID As Integer) As Byte() Implements IService1.GetTimesheetByOperator
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetTimesheetByOperator(SupplierContactID, DateFrom, DateTo)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetTimesheetByOperator :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the WHS list for one job using the same rows / EMPTY / Nothing result.
    ''' </summary>
    Public Function GetWHSList(JobID As Integer) As Byte() Implements IService1.GetWHSList
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetWHSList(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetWHSList :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the site address object itself rather than encoded bytes, so the service's normal
    ''' serialization carries it. This method has no Try, so an exception from SelectSiteAddress
    ''' reaches the caller instead of being logged here. An unknown ID yields Nothing.
    ''' </summary>
    Public Function GetSiteAddress(SiteAddressID As Integer) As Braletix.Library.DAL.SiteAddress Implements IService1.GetSiteAddress
        Dim sa As Braletix.Library.DAL.SiteAddress = Braletix.Library.DAL.SiteAddress.SelectSiteAddress(SiteAddressID)
        If Not sa Is Nothing Then
            Return sa
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists sites by calling SelectSiteAddress with the fixed argument 1. No caller input filters
    ''' the result.
    ''' </summary>
    Public Function GetAllSites() As Byte() Implements IService1.GetAllSites
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectSiteAddress(1)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetAllSites :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hands the raw leave-request JSON to the data layer. True means only that no exception was
    ''' raised, because the call's own outcome is not examined.
    ''' </summary>
    Public Function SubmitLeaveRequest(LeaveRequestJSON As String) As Boolean Implements IService1.SubmitLeaveRequest
        Try
            ' The payload is logged before submission, so it is recorded even when the submission
            ' then fails.
            m_log.Info("SUBMIT LEAVE REQUEST :: " & LeaveRequestJSON)
            webExtended.SubmitLeaveRequest(LeaveRequestJSON)
            Return True
        Catch ex As Exception
            m_log.Error("SUBMIT LEAVE REQUEST :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The info entry is written before the Try, so every call leaves a trace even when the lookup
    ''' throws.
    ''' </summary>
    Public Function GetLeaveRequestTypes() As Byte() Implements IService1.GetLeaveRequestTypes
        m_log.Info("GET LEAVE REQUEST TYPES")
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetLeaveRequestTypes()
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GET LEAVE REQUEST TYPES :: ", ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns the timesheet questions for one supplier contact. The entry log line does not
    ''' include the ID, so it cannot tell calls for different contacts apart.
    ''' </summary>
    Public Function GetTimesheetQuestions(supplierContactID As Integer) As Byte() Implements IService1.GetTimesheetQuestions
        m_log.Info("GET TIMESHEET QUESTIONS")
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetTimesheetQuestions(supplierContactID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GET TIMESHEET QUESTIONS :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the forms attached to one booking. GetJobFormQuestions can then be called with a
    ''' form ID taken from these rows.
    ''' </summary>
    Public Function GetJobForms(BookingId As Integer) As Byte() Implements IService1.GetJobForms
        m_log.Info("GET JOB FORMS")
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetJobForms(BookingId)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GET JOB FORMS :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the questions of one form. The FormID and the shape of the lookup result are logged,
    ''' which shows whether an EMPTY reply came from a missing result or from an empty table.
    ''' </summary>
    Public Function GetJobFormQuestions(FormID As Integer) As Byte() Implements IService1.GetJobFormQuestions
        m_log.Info("GET JOB FORM QUESTIONS :: FormID=" & FormID)
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetJobFormQuestions(FormID)
            If Not ds Is Nothing Then
                ' The If() guard keeps this message from failing: a result with no tables logs
                ' "N/A". For example, one table with 3 rows logs "Tables=1, Rows(0)=3". The check
                ' on the next line reads Tables(0) without a guard, so a result with no tables
                ' still ends in the Catch and returns Nothing.
                m_log.Info("GET JOB FORM QUESTIONS :: Tables=" & ds.Tables.Count & ", Rows(0)=" & If(ds.Tables.Count > 0, ds.Tables(0).Rows.Count.ToString, "N/A"))
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GET JOB FORM QUESTIONS :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Passes the raw form JSON to webExtended.SubmitQuestionnaire, where it is parsed and stored.
    ''' True means the call finished without an exception.
    ''' </summary>
    Public Function SubmitJobForm(JobFormPOST As String) As Boolean Implements IService1.SubmitJobForm
        Try
            m_log.Info("SUBMIT JOB FORM :: " & JobFormPOST)
            webExtended.SubmitQuestionnaire(JobFormPOST)
            Return True
        Catch ex As Exception
            m_log.Error("SUBMIT JOB FORM :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike most submit methods, this one returns the data layer's Boolean as is. False can
    ''' therefore mean either a failure the data layer reported or an exception logged below.
    ''' </summary>
    Public Function SubmitTimesheet(TimesheetPOST As String) As Boolean Implements IService1.SubmitTimesheet
        Try
            Dim TimesheetHourID As Integer = 0
            Dim log As String = ""
            ' The full timesheet JSON goes to the info log before submission, so the exact payload
            ' of a failed call can be found there.
            m_log.Info("TIMESHEET JSON :: " & TimesheetPOST)

            Return webExtended.SubmitTimesheet(TimesheetPOST)
        Catch ex As Exception
            m_log.Error("SubmitTimesheet :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Success requires a result greater than zero. A result of 0 or a negative number returns
    ''' False without an error entry, so only exceptions add to the error log.
    ''' </summary>
    Public Function SubmitSignedDocument(SignedDocumentJSON As String) As Boolean Implements IService1.SubmitSignedDocument
        Try
            m_log.Info("Submit Signed Document :: " & SignedDocumentJSON)
            If Braletix.Library.DAL.webExtended.SubmitSignedDocument(SignedDocumentJSON) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            m_log.Error("Submit Signed Document :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the data layer's Boolean directly. A False from the data layer writes nothing beyond
    ''' the info line, so it leaves no error entry.
    ''' </summary>
    Public Function SubmitSWMSWorkActivity(SWMSWorkActivityJSON As String) As Boolean Implements IService1.SubmitSWMSWorkActivity
        Try
            m_log.Info("Submit SWMS Work Activity :: " & SWMSWorkActivityJSON)
            If Braletix.Library.DAL.webExtended.SubmitSWMSWorkActivity(SWMSWorkActivityJSON) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            m_log.Error("Submit SWMS Work Activity :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the allowance rows configured for one site address, with the usual EMPTY placeholder
    ''' when there are none.
    ''' </summary>
    Public Function GetSiteAllowances(SiteAddressID As Integer) As Byte() Implements IService1.GetSiteAllowances
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectSiteAllowances(SiteAddressID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetSiteAllowances :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fetches asset details by supplier machine config ID through QR_GetAssetDetails, the ID-based
    ''' counterpart of GetAssetByQRCode's string lookup.
    ''' </summary>
    Public Function QR_GetAssetInformation(SupplierMachineConfigID As Integer) As Byte() Implements IService1.QR_GetAssetInformation
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.QR_GetAssetDetails(SupplierMachineConfigID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("QR_GetAssetInformation :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fetches operator details for one supplier contact through QR_GetOperatorDetails, using the
    ''' same rows / EMPTY / Nothing result.
    ''' </summary>
    Public Function QR_GetOperatorInformation(SupplierContactID As Integer) As Byte() Implements IService1.QR_GetOperatorInformation
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.QR_GetOperatorDetails(SupplierContactID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("QR_GetOperatorInformation :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the activity codes for one site address.
    ''' </summary>
    Public Function GetSiteActivityCodes(SiteAddressID As Integer) As Byte() Implements IService1.GetSiteActivityCodes
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectSiteActivityCodes(SiteAddressID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetSiteActivityCodes :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the cost codes for one site address, structured exactly like GetSiteActivityCodes
    ''' apart from the data-layer call.
    ''' </summary>
    Public Function GetSiteCostCodes(SiteAddressID As Integer) As Byte() Implements IService1.GetSiteCostCodes
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectSiteCostCodes(SiteAddressID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetSiteCostCodes :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The coordinates arrive and are stored as strings without parsing or range checks here, so a
    ''' value such as "-33.86" passes through as text. True means only that no exception was raised.
    ''' </summary>
    Public Function UpdateDocketGeoLocation(DocketID As Integer, GPSLat As String, GPSLong As String) As Boolean Implements IService1.UpdateDocketGeoLocation
        Try
            webExtended.UpdateDocketGeoLocation(DocketID, GPSLat, GPSLong)
            Return True
        Catch ex As Exception
            m_log.Error("UpdateDocketGeoLocation :: ", ex)
            Return False
        End Try
    End Function

    Public Function GetSiteAddressList(CustomerID As Integer) As Byte() Implements IService1.GetSiteAddressList
        Try
            Dim ds As DataSet
            ' Reads from SiteAddressExtended rather than webExtended, filtered by customer. The
            ' empty and error handling is unchanged.
            ds = Braletix.Library.DAL.SiteAddressExtended.SelectSiteAddress_ByCustomerID(CustomerID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetSiteAddress :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns every dump site with no filter.
    ''' </summary>
    Public Function GetDumpSites() As Byte() Implements IService1.GetDumpSites
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectAllDumpSite
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetDumpSites :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns every toll with no filter, using the same rows / EMPTY / Nothing result.
    ''' </summary>
    Public Function GetTolls() As Byte() Implements IService1.GetTolls
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.SelectAllTolls()
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetDumpSites :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a booking's materials through GetJobMaterialList. A booking with no materials gives
    ''' EMPTY.
    ''' </summary>
    Public Function GetMaterialsByBookingID(BookingID As Integer) As Byte() Implements IService1.GetMaterialsByBookingID
        Try
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetJobMaterialList(BookingID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds2 As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds2)
        Catch ex As Exception
            m_log.Error("GetMaterialsByBookingID :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function GetDumpSiteMaterials(DumpSiteID As Integer) As Byte() Implements IService1.GetDumpSiteMaterials
        Try
            ' The inner Try does all the work and returns Nothing on any error. The outer Catch is
            ' reached only if the inner Catch itself throws; it swallows that exception, and the
            ' function ends with Visual Basic's default return value, Nothing.
            Try
                Dim ds As DataSet
                ' Materials are filtered by the dump site ID, which a client would normally take
                ' from a GetDumpSites row.
                ds = Braletix.Library.DAL.webExtended.SelectAllDumpSiteMaterialByDumpSiteID(DumpSiteID)
                If Not ds Is Nothing Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Return Utils.CompressDataSet(ds)
                    End If
                End If
                Dim ds2 As New DataSet("EMPTY")
                Return Utils.CompressDataSet(ds2)
            Catch ex As Exception
                m_log.Error("GetDumpSites :: ", ex)
                Return Nothing
            End Try
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns a machine's attachments with costs. MachineID, CustomerID and BookingID are passed
    ''' in that order to the data-layer call, and the same nested Try layout applies.
    ''' </summary>
    Public Function GetMachineAttachmentsWithCost(MachineID As Integer, CustomerID As Integer, BookingID As Integer) As Byte() Implements IService1.GetMachineAttachmentsWithCost
        Try
            Try
                Dim ds As DataSet
                ds = Braletix.Library.DAL.webExtended.SelectAllMachineByMachineIDWithNameAndCost(MachineID, CustomerID, BookingID)
                If Not ds Is Nothing Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Return Utils.CompressDataSet(ds)
                    End If
                End If
                Dim ds2 As New DataSet("EMPTY")
                Return Utils.CompressDataSet(ds2)
            Catch ex As Exception
                m_log.Error("GetMachineAttachments :: ", ex)
                Return Nothing
            End Try
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Lists miscellaneous price-list items by calling SelectAllPriceListMisc with the fixed
    ''' argument 1. No caller input filters the result.
    ''' </summary>
    Public Function GetPriceListMiscItems() As Byte() Implements IService1.GetPriceListMiscItems
        Try
            Try
                Dim ds As DataSet
                ds = Braletix.Library.DAL.PriceListMisc.SelectAllPriceListMisc(1)
                If Not ds Is Nothing Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Return Utils.CompressDataSet(ds)
                    End If
                End If
                Dim ds2 As New DataSet("EMPTY")
                Return Utils.CompressDataSet(ds2)
            Catch ex As Exception
                m_log.Error("GetPriceListMiscItems :: ", ex)
                Return Nothing
            End Try
        Catch ex As Exception
        End Try
    End Function



    ''' <summary>
    ''' Builds the availability grid for a string of supplier IDs over a date range. Unlike the
    ''' other lookups, there is no row check: the result is encoded whatever it holds, so this
    ''' method never sends the EMPTY placeholder.
    ''' </summary>
    Public Function CreateAvailabiltyDataTable(SupplierIDs As String, fromdate As Date, todate As Date, isShowAsset As Boolean, isShowOperator As Boolean) As Byte() Implements IService1.CreateAvailabiltyDataTable
        Try
            Dim ds As New DataSet
            ' Only SupplierIDs, the two dates and the two show flags come from the caller. The
            ' other seven arguments are fixed here (an empty string, False flags, two zeros and
            ' "CellWhite"), so clients cannot change those options.
            ds = SupplierAvailabilityExtended.CreateAvailabilityDataTable(SupplierIDs, "", fromdate, todate, isShowAsset, isShowOperator, False, 0, 0, False, False, "CellWhite")
            Return Utils.CompressDataSet(ds)

        Catch ex As Exception
            m_log.Error("CreateAvailabiltyDataTable :: ", ex)
            Return Nothing
        Finally

        End Try

    End Function

#End Region

#Region "Customer Booking"
    ''' <summary>
    ''' Records a customer's job request through JobRequest.UpdateJobRequest and returns the integer
    ''' that call gives. Dates, times and durations arrive as strings and are passed on without
    ''' parsing. Any exception is logged, and the method returns -1.
    ''' </summary>
    Public Function JobWebRequest(customerContactID As Integer, commencementDate As String, startTime As String, duration As String, durationType As String, machineID As Integer, attachments As String, jobaddress As String, poNumber As String, jobNotes As String) As Integer Implements IService1.JobWebRequest
        Try
            ' The first argument is fixed at -1. The last argument is Now, the server's local time
            ' when the call runs, not a time sent by the client.
            Return JobRequest.UpdateJobRequest(-1, customerContactID, commencementDate, startTime, duration, durationType, machineID, attachments, jobaddress, poNumber, jobNotes, Now)
        Catch ex As Exception
            m_log.Error("JobWebRequest ERROR :: ", ex)
            Return -1
        End Try
    End Function

#End Region

End Class
