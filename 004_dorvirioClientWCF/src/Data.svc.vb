Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports _dorvirio.ClientWCF.Utils
Imports Braletix.Library

<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Required)>
Partial Public Class Data
    Implements IService1

    ''' <summary>
    ''' One log4net logger named "WCF" is shared by every method in the class; this field
    ''' initializer runs before the constructor body, so the logger exists before the constructor
    ''' calls Configure.
    ''' </summary>
    Private m_log As log4net.ILog = log4net.LogManager.GetLogger("WCF")

    ''' <summary>
    ''' Maps a client code to the address of that client's data service. Matching ignores case
    ''' because the code is upper-cased first, so "devtest" and "DevTest" both hit the "DEVTEST"
    ''' case. A code with no case returns an empty string rather than Nothing, so callers should
    ''' test for an empty string to detect an unknown client.
    ''' </summary>
    Public Function ValidateClientID(ClientID As String) As String Implements IService1.ValidateClientID
        Try
            ' Logging is configured again on every call, not only in the constructor.
            log4net.Config.XmlConfigurator.Configure()
            m_log.Debug("CLIENT VALIDATION :: " & ClientID)
            ' A null ClientID makes ToUpper throw a NullReferenceException. The Catch below turns
            ' that into an empty string, the same result as an unknown code.
            Select Case ClientID.ToUpper()
                Case "DEVTEST"
                    Return "http://data.vendor.example/data.svc"
                Case "BEB123"
                    Return "http://203.0.113.11:8181/data.svc"
                Case "ZENROLOR110"
                    Return "http://mail.client03.example:8080/data.svc"
                Case "BPH324"
                    Return "http://203.0.113.12:8081/data.svc"
                Case "EAG123"
                    Return "http://203.0.113.13:8080/data.svc"
                Case "C2C577"
                    Return "http://data.client06.example:8079/data.svc"
                Case "C2CTEST"
                    Return "http://data.client06.example:8079/data.svc"
                Case "MKP245"
                    Return "http://cloud.client08.example/O365/data.svc"
                Case "JET804"
                    Return "http://vpn.client09.example/o365/data.svc"
                Case "HEM123"
                    Return "http://app.client10.example/data.svc"
                Case "CIV365"
                    Return "http://203.0.113.14:8081/O365/data.svc"
                Case "LDE123"
                    Return "http://remote.client12.example:8080/data.svc"
                Case "BORGER"
                    Return "http://tenant13.vendor.example/data.svc"
                Case "BORGERTEST"
                    Return "http://tenant14.vendor.example/data.svc"
                Case "FLEET"
                    Return "http://tenant15.vendor.example/data.svc"
                Case "CEM806"
                    Return "http://app.client16.example:8181/data.svc"
                Case "RCP001"
                    Return "http://host.client17.example:8081/data.svc"
                Case "STR637"
                    Return "http://tenant18.vendor.example/data.svc"
                Case "SKY954"
                    Return "http://tenant19.vendor.example/data.svc"
                Case "CRANES"
                    Return "http://tenant20.vendor.example/Data.svc"
                Case "PPH023"
                    Return "http://203.0.113.15:8383/data.svc"
                Case "WHEELER"
                    Return "http://tenant22.vendor.example/data.svc"
                Case "WBU123"
                    Return "http://tenant23.vendor.example/data.svc"
                Case "HAWKES"
                    Return "http://tenant24.vendor.example/data.svc"
                Case "JKC577"
                    Return "http://203.0.113.16:8082/data.svc"
                Case "URB636"
                    Return "http://tenant26.vendor.example/data.svc"
                Case "JEF123"
                    Return "http://tenant27.vendor.example/data.svc"
                Case "BREFNI"
                    Return "http://203.0.113.17:8089/data.svc"
                Case "ASC128"
                    Return "http://tenant29.vendor.example/data.svc"
                Case "SKY153"
                    Return "http://tenant30.vendor.example/data.svc"
                Case "BHC355"
                    Return "http://tenant31.vendor.example/data.svc"
                Case "APP455"
                    Return "http://tenant32.platform.example/data.svc"
                Case "MBH450"
                    Return "http://tenant33.platform.example/data.svc"
                Case "CEW415"
                    Return "http://tenant34.platform.example/data.svc"
                Case "ATE411"
                    Return "http://tenant35.platform.example/data.svc"
                Case "NYA422"
                    Return "http://tenant36.platform.example/data.svc"
                Case "TGC276"
                    Return "http://tenant37.platform.example/data.svc"
                Case "ECH420"
                    Return "http://tenant38.platform.example/data.svc"
                Case "ECC420"
                    Return "http://tenant39.platform.example/data.svc"
                Case "PRW309"
                    Return "http://tenant40.platform.example/data.svc"
                Case "NLA159"
                    Return "http://tenant41.platform.example/data.svc"
                Case "ITG401"
                    Return "http://tenant42.platform.example/Data.svc"
                Case "OTE451"
                    Return "http://tenant43.platform.example/Data.svc"
                Case "AEE417"
                    Return "http://tenant44.platform.example/Data.svc"
                Case "RAY468"
                    Return "http://tenant45.platform.example/Data.svc"
                Case "DIV258"
                    Return "http://tenant46.platform.example/Data.svc"
                Case "SCC422"
                    Return "http://tenant47.platform.example/data.svc"
                Case "APS421"
                    Return "http://tenant48.platform.example/data.svc"
                Case "EXE410"
                    Return "http://tenant49.platform.example/data.svc"
                Case "CSW275"
                    Return "http://tenant50.platform.example/data.svc"
                Case Else
                    ' An empty string means "unknown client", and the error path returns the same
                    ' value, so callers cannot tell a bad code from a failure.
                    Return ""
            End Select
        Catch ex As Exception
            ' The exception text goes into the message and the exception object is also passed as
            ' the second argument, so the stack trace shows up twice in the log.
            m_log.Error("ValidateClientID :: ERROR : " & ex.ToString & " : ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' This method and the other DataSet readers below follow one pattern. A DataSet whose first
    ''' table has rows is passed to CompressDataSet. A DataSet that is Nothing or whose first table
    ''' is empty is swapped for a compressed, table-less DataSet named "EMPTY". Any exception gives
    ''' Nothing. Callers can therefore tell "no data" (a byte array for "EMPTY") from "failed"
    ''' (Nothing).
    ''' </summary>
    Public Function GetJotFormData(DataSetType As String) As Byte() Implements IService1.GetJotFormData
        Try
            Dim _data As DataSet = DAL.webExtended.GetJotFormData(DataSetType)
            If _data IsNot Nothing Then
                ' If the DAL returns a DataSet with no tables, Tables(0) throws. The Catch then
                ' returns Nothing, so that case counts as an error, not as empty.
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            ' The DataSet name "EMPTY" is the only marker for the empty case. A client that reads
            ' the bytes has to check that name, because the DataSet has no tables.
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("GetJotformData :: ERROR : " & ex.ToString & " : ", ex)
            ' Nothing, not an empty array, marks a failure, which keeps it distinct from the
            ' compressed "EMPTY" DataSet above.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Configures log4net from the application's configuration whenever a service instance is
    ''' created.
    ''' </summary>
    Public Sub New()
        ''' configure logging 
        log4net.Config.XmlConfigurator.Configure()

    End Sub

    ''' <summary>
    ''' Same pattern as GetJotFormData: compressed rows, a compressed "EMPTY" DataSet when there are
    ''' no rows, or Nothing on error.
    ''' </summary>
    Public Function GetOperatorNotifications(SupplierContactID As Integer) As Byte() Implements IService1.GetOperatorNotifications
        Try

            Dim _data As DataSet = DAL.webExtended.GetNotificationsByOperatorID(SupplierContactID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("GetOperatorNotifications :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever the DAL reports. An exception is logged and reported as False, so a thrown
    ''' error and a DAL result of False look the same to the caller.
    ''' </summary>
    Public Function ResetOperatorNotificationCount(SupplierContactID As Integer) As Boolean Implements IService1.ResetOperatorNotificationCount
        Try
            Return DAL.webExtended.ResetCountByOperatorID(SupplierContactID)
        Catch ex As Exception
            m_log.Error("ResetOperatorNotificationCount :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the DAL result straight through. Any exception becomes False after logging.
    ''' </summary>
    Public Function ArchiveOperatorNotification(BookingSMSID As Integer) As Boolean Implements IService1.ArchiveOperatorNotification
        Try
            Return DAL.webExtended.ArchiveNotificationByID(BookingSMSID)
        Catch ex As Exception
            m_log.Error("ArchiveOperatorNotification :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A failure returns 0, the same value as a real count of zero, so callers cannot tell the two
    ''' apart.
    ''' </summary>
    Public Function GetOperatorNotificationCount(SupplierContactID As Integer) As Integer Implements IService1.GetOperatorNotificationCount
        Try
            Return DAL.webExtended.GetNotificationCountByOperatorID(SupplierContactID)

        Catch ex As Exception
            m_log.Error("GetOperatorNotificationCount :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a zip of PDFs for a comma-separated list of ids under one booking and returns only
    ''' the zip's file name. For example, WHSIDs "12,15" with BookingID 900 fills the folder
    ''' WHS\900\ and writes WHS-900.zip into the WHS folder. Any failure returns Nothing.
    ''' </summary>
    Public Function GetWHSPDF(WHSIDs As String, BookingID As Long) As String Implements IService1.GetWHSPDF
        Try
            m_log.Info("WHSIDs :: " & WHSIDs)
            ' Each element must parse as a Long for CLng below. An empty WHSIDs splits into one
            ' empty string, and CLng fails on it, so the whole call returns Nothing.
            Dim WHSObjects = WHSIDs.Split(","c)
            ' HttpContext.Current is usable here because the class requires ASP.NET compatibility
            ' mode. Without that setting it would be Nothing and this line would throw.
            Dim FolderPath As String = System.Web.HttpContext.Current.Server.MapPath("~") & "WHS\" & BookingID.ToString & "\"
            Dim WHSFolderPath As String = System.Web.HttpContext.Current.Server.MapPath("~") & "WHS\"
            ' CreateDirectory creates the WHS folder and the booking subfolder as needed, and does
            ' nothing if they already exist.
            IO.Directory.CreateDirectory(FolderPath)

            For Each object_id In WHSObjects
                m_log.Info("GENERATING PDF :: " & object_id)
                ' Ids are handled in list order. If one fails partway, the PDFs already copied
                ' stay in the booking folder and the method returns Nothing without building the
                ' zip.
                Dim pdf As String = DAL.WHS.DoProcessWSH(CLng(object_id), BookingID, False)
                ' The id prefix keeps PDFs that share a file name apart, for example "12-<name>"
                ' and "15-<name>". Overwrite is True, so repeating an id replaces its earlier
                ' copy. Files left by earlier calls for the same booking stay in the folder and
                ' get zipped too.
                IO.File.Copy(pdf, FolderPath & object_id & "-" & IO.Path.GetFileName(pdf), True)
            Next

            ' For BookingID 900 this gives "WHS-900.zip".
            Dim _filename As String = String.Format("WHS-{0}.{1}", BookingID, "zip")

            ' An old zip has to be removed first, because ZipFile.CreateFromDirectory throws if
            ' the target file already exists.
            If IO.File.Exists(WHSFolderPath & "\" & _filename) Then
                IO.File.Delete(WHSFolderPath & "\" & _filename)

            End If
            ' With includeBaseDirectory set to False, the PDFs sit at the root of the archive
            ' instead of inside a folder named after the booking.
            IO.Compression.ZipFile.CreateFromDirectory(FolderPath, WHSFolderPath & "\" & _filename, IO.Compression.CompressionLevel.Optimal, False)
            ' Only the bare file name is returned, so the caller must already know it lives in the
            ' WHS folder under the application root.
            Return _filename
        Catch ex As Exception
            m_log.Error("GetWHSPDF :: ", ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Resends a docket's PDF by email: it loads the docket, looks up the supplier and customer
    ''' addresses, gets the PDF file name, then sends the customer email followed by the supplier
    ''' email. Only the customer send decides the result. Every other path, including a missing
    ''' docket, ends in False.
    ''' </summary>
    Public Function EmergencyResend(DocketID As Integer) As Boolean Implements IService1.EmergencyResend
        Try
            m_log.Info("EmergencyResend :: DOCKET ID :: " & DocketID.ToString)
            ' A docket that is Nothing skips everything and falls through to the final Return
            ' False.
            Dim _docket = Braletix.Library.DAL.webDocket.SelectwebDocket(DocketID)
            If _docket IsNot Nothing Then
                ' Get subcontractor email addresses
                Dim _sub_email As String = ""
                _sub_email = Braletix.Library.DAL.webExtended.GetSubbyEmail(_docket.SupplierContactID)

                Dim _customer_email As String = ""
                _customer_email = Braletix.Library.DAL.BookingExtended.getBookingCustomerEmail(_docket.JobID)

                ' The PDF is fetched after both addresses are looked up. An empty or null file
                ' name stops any email from being sent.
                Dim FileName As String = GetWebDocketPDF(DocketID, CStr(_docket.JobID))

                Try
                    If Not String.IsNullOrEmpty(FileName) Then

                        m_log.Info("EmergencyResend :: SENDING EMAILS")
                        ' The customer email is sent before the supplier email. If the customer
                        ' send throws, the supplier email is never tried.
                        Dim customerSent As Boolean = SendCustomerEmail(DocketID, _docket.JobID, _customer_email, FileName)
                        SendSupplierEmail(DocketID, _docket.JobID, _sub_email, FileName)
                        ' The supplier email's result is ignored, so True here means only that the
                        ' customer send reported success.
                        Return customerSent

                    Else
                        ' Falls through to the final Return False after leaving the inner Try.
                        m_log.Info("EmergencyResend :: PDF DOCKET IS EMPTY")
                    End If

                Catch ex As Exception
                    m_log.Error("EmergencyResend :: EMAIL ERROR : ", ex)
                End Try

            End If
        Catch ex As Exception
            m_log.Error("EmergencyResend :: ERROR : ", ex)
        End Try
        ' Reached whenever the docket is missing, the PDF name is empty, or either Try caught an
        ' exception.
        Return False
    End Function

    ''' <summary>
    ''' Turns the result of CreateWebDocket into bytes with StreamFile. An exception in either call
    ''' returns Nothing.
    ''' </summary>
    Public Function GetDocketPDF(DocketID As Integer) As Byte() Implements IService1.GetDocketPDF
        Try
            Return StreamFile(DAL.webExtended.CreateWebDocket(DocketID))

        Catch ex As Exception
            m_log.Error("GetDocketPDF :: ERROR CREATING FILE : DOCKET ID : " & DocketID.ToString & " : ", ex)
            Return Nothing
        End Try
    End Function

    Public Function LoginUser(Username As String, Password As String) As String Implements IService1.LoginUser
        Try
        Catch ex As Exception
            m_log.Error("LoginUser :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern: compressed rows, a compressed "EMPTY" DataSet when there are none, or Nothing
    ''' on error.
    ''' </summary>
    Public Function GetCustomerContactByJobID(JobID As Integer) As Byte() Implements IService1.GetCustomerContactByJobID
        Try
            Dim _data As DataSet = DAL.webExtended.GetCustomerContactByJobID(JobID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("GetCustomerContactByJobID :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern, keyed by the contact ID passed in.
    ''' </summary>
    Public Function PO_GetSupplierDashboard(ContactID As Integer) As Byte() Implements IService1.PO_GetSupplierDashboard
        Try
            Dim _data As DataSet = DAL.webExtended.GetSupplierDashboard(ContactID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("PO_GetSupplierDashboard :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the supplier dashboard, but reads the customer dashboard.
    ''' </summary>
    Public Function PO_GetCustomerDashboard(ContactID As Integer) As Byte() Implements IService1.PO_GetCustomerDashboard
        Try
            Dim _data As DataSet = DAL.webExtended.GetCustomerDashboard(ContactID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("PO_GetCustomerDashboard :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern, keyed by the user ID. Only the first table's row count decides between real
    ''' data and "EMPTY".
    ''' </summary>
    Public Function PO_GetContacts(UserID As Integer) As Byte() Implements IService1.PO_GetContacts
        Try
            Dim _data As DataSet = DAL.webExtended.GetContacts(UserID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If

            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("PO_GetContacts :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The date range is passed straight to the DAL unchanged. Whether DateFrom may be later than
    ''' DateTo is left to the DAL.
    ''' </summary>
    Public Function PO_GetSupplierPayments(ContactID As Integer, DateFrom As Date, DateTo As Date) As Byte() Implements IService1.PO_GetSupplierPayments
        Try
            Dim _data As DataSet = DAL.webExtended.GetSupplierPayments(ContactID, DateFrom, DateTo)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("PO_GetSupplierPayments :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern, keyed by booking ID.
    ''' </summary>
    Public Function PO_GetSupplierJobDetails(BookingID As Integer) As Byte() Implements IService1.PO_GetSupplierJobDetails
        Try
            Dim _data As DataSet = DAL.webExtended.GetSupplierJobDetailsByBookingID(BookingID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("PO_GetSupplierJobDetails :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern, keyed by booking ID. It returns docket data rather than a PDF, unlike
    ''' GetDocketPDF.
    ''' </summary>
    Public Function GetWebDocketByBookingID(BookingID As Integer) As Byte() Implements IService1.GetWebDocketByBookingID
        Try
            Dim _data As DataSet = DAL.webExtended.GetWebDocketByBookingID(BookingID)
            If _data IsNot Nothing Then
                If _data.Tables(0).Rows.Count > 0 Then
                    Return CompressDataSet(_data)
                End If
            End If
            Dim _d As New DataSet("EMPTY")
            Return CompressDataSet(_d)
        Catch ex As Exception
            m_log.Error("GetWebDocketByBookingID :: ", ex)
            Return Nothing
        End Try
    End Function

End Class
