' Builds DevExpress booking reports and opens them in a preview window. The sub-contractor job
' confirmation overloads all end in the four-argument version. It loads one booking row into a
' typed dataset and turns that row into display strings through the private helpers. It then
' writes those strings into hidden report parameters. The user may override the job and purchase
' order numbers before the preview opens. Helpers log and swallow their own errors and return an
' empty string or Nothing, so a failed lookup leaves that field blank instead of stopping the
' report.
Imports Braletix.Library
Imports Braletix.Library.Errors
Imports Braletix.Library.DAL
Imports System.Text
Imports DevExpress.XtraReports.UI
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' Holds no fields, so every Load call builds its own report and dataset and calls share no state.
''' </summary>
Public Class GenerateBookingReports
#Region "New Reports"
    ''' <summary>
    ''' Fills DT_BookingFull for one booking and reports recurrence through the ByRef arguments.
    ''' Those are written only when the booking is recurring, so callers must set them to False and
    ''' 0 first. A failed query is logged and the empty dataset is still returned, while an error
    ''' outside the inner blocks returns Nothing.
    ''' </summary>
    Private Function CreateSubContractorJobConfirmationDataSet(bookingID As Integer, ByRef isMultiDaysJob As Boolean,
                                                               ByRef jobDurationInDays As Integer) As DataSet
        Try
            Dim ds As New DS_rptSubContractorJobConfirmation()
            ' Address is put together in SQL: StreetNum as text, StreetName, right-trimmed
            ' StreetType, then Suburb after a comma, e.g. 12, Smith, "St  ", Hill gives "12 Smith
            ' St, Hill".
            Dim query As String = String.Format("SELECT CONVERT(VarChar(10), StreetNum) + ' ' + StreetName + ' ' + RTRIM(StreetType) + ', ' +  Suburb as [Address], " &
                                            " BookingDate, BookingID, BookingTime, CustOrderNum, CustomerContactID, CustomerContactName, " &
                                            " CustomerContactNumber, CustomerID, CustomerName, CustomerPhone, DisplayOrder, DocketNum, " &
                                            " EstDuration, Expr1, FullName, InvNum, MachineID, MachineName, Notes, " &
                                            " PaymentName, SMSExtraInformation, StreetType, Suburb, SupplierContactID, SupplierContactName, " &
                                            " SupplierID, SupplierPhone, SupplierContactNumber, SupplierName, IsLot, StreetNum, " &
                                            " StreetName, InternalJobNumber " &
                                            " FROM vwBookingsFull " &
                                            " WHERE (BookingID = {0})", bookingID)
            ' The name must match the typed table so FillDataset loads rows into DT_BookingFull
            ' and not into a new table.
            Dim myTableName As String = "DT_BookingFull"
            Try
                ds.DT_BookingFull.Rows.Clear()
                SqlHelper.FillDataset(Utils.ConnectionString, CommandType.Text, query, ds, myTableName)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            End Try

            Try
                ' Kept in its own Try so a recurrence lookup failure still returns the booking
                ' data; the duration then falls back to EstDuration hours.
                If DAL.BookingRecurringExtended.CheckIfBookingRecurring(bookingID) Then
                    isMultiDaysJob = True
                    jobDurationInDays = BookingRecurringExtended.GetRecurringBookingTotalCount(bookingID)
                End If
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            End Try
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the booking's attachments paired with sizes. The join links sizes to attachments
    ''' only by BookingID, so 2 attachments and 3 size rows give 6 rows, and a booking with no size
    ''' rows gives none. Errors return Nothing without logging.
    ''' </summary>
    Private Function CreateBookingAttachmentsDataSet(bookingID As Integer) As DataSet
        Dim strQuery As String = String.Format("SELECT BookingAttachment.BookingID, BookingAttachment.AttachmentID, " &
                                               " Attachment.AttachmentName, Attachment.Abbreviation, AttachmentSize.AttachmentSize " &
                                               " FROM BookingAttachmentSize INNER JOIN " &
                                               " AttachmentSize ON BookingAttachmentSize.AttachmentSizeID = AttachmentSize.AttachmentSizeID INNER JOIN " &
                                               " BookingAttachment INNER JOIN " &
                                               " Attachment ON BookingAttachment.AttachmentID = Attachment.AttachmentID  ON BookingAttachmentSize.BookingID = BookingAttachment.BookingID " &
                                               " WHERE BookingAttachment.BookingID = {0}", bookingID)
        Dim MyTable As String = "DT_BookingAttachment"
        Try
            Dim ds As New DS_rptSubContractorJobConfirmation()
            ds.DT_BookingAttachment.Rows.Clear()
            ' Takes the name from the typed table itself so the fill target always matches
            ' DT_BookingAttachment.
            MyTable = ds.DT_BookingAttachment.TableName
            SqlHelper.FillDataset(Utils.ConnectionString, CommandType.Text, strQuery, ds, MyTable)
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Produces "e.&lt;email&gt; f.&lt;fax&gt;" for the booking's supplier. Trim only strips the
    ''' outer spaces, so an empty fax still leaves the text ending in "f.". A null or non-numeric
    ''' SupplierID, or no supplier found, gives an empty string.
    ''' </summary>
    Private Function GetSupplierEmailFaxFieldValue(bookingRow As DataRow) As String
        Dim strSupplierEmailFax As String = String.Empty
        Try
            Dim supplierID As Integer = 0
            If Not bookingRow("SupplierID") Is Nothing AndAlso Not bookingRow("SupplierID") Is DBNull.Value AndAlso Integer.TryParse(bookingRow("SupplierID"), supplierID) Then
                Dim supplier As DAL.Supplier = DAL.Supplier.SelectSupplier(supplierID)
                If Not supplier Is Nothing Then
                    strSupplierEmailFax = String.Format("e.{0} f.{1}", supplier.Email, supplier.Fax).Trim()
                End If
                supplier = Nothing
            End If
            Return strSupplierEmailFax
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Multi-day jobs show the recurring booking count in days, and all other jobs show EstDuration
    ''' in hours. For example, a count of 3 gives "3 days", EstDuration 1 gives "1 hr" and 0 gives
    ''' "0 hrs". A null or non-numeric EstDuration on a single-day job gives an empty string.
    ''' </summary>
    Private Function GetBookingDurationFieldValue(bookingRow As DataRow, isMultiDaysJob As Boolean,
                                                  jobDurationInDays As Integer) As String
        Dim strBookingDuration As String = String.Empty
        Try
            If isMultiDaysJob Then
                If jobDurationInDays = 1 Then
                    strBookingDuration = String.Format("{0} day", jobDurationInDays)
                Else
                    strBookingDuration = String.Format("{0} days", jobDurationInDays)
                End If
            Else
                Dim intEstDuration As Integer = 0
                If Not bookingRow("EstDuration") Is Nothing AndAlso Not bookingRow("EstDuration") Is DBNull.Value AndAlso
                    Integer.TryParse(bookingRow("EstDuration"), intEstDuration) Then
                    If intEstDuration = 1 Then
                        strBookingDuration = "1 hr"
                    Else
                        strBookingDuration = String.Format("{0} hrs", intEstDuration)
                    End If
                End If
            End If

            Return strBookingDuration
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Looks up the contact by CustomerContactID and returns its name. A missing ID or contact
    ''' gives an empty string.
    ''' </summary>
    Private Function GetBookingCustomerSiteContactFieldValue(bookingRow As DataRow) As String
        Dim strCustomerSiteContact As String = String.Empty
        Try
            Dim customerContactID As Integer = 0
            If Not bookingRow("CustomerContactID") Is Nothing AndAlso Not bookingRow("CustomerContactID") Is DBNull.Value AndAlso
                Integer.TryParse(bookingRow("CustomerContactID"), customerContactID) Then
                Dim customerContact As DAL.CustomerContact = DAL.CustomerContact.SelectCustomerContact(customerContactID)
                If Not customerContact Is Nothing Then
                    strCustomerSiteContact = String.Format("{0}", customerContact.ContactName)
                End If
            End If
            Return strCustomerSiteContact
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads the view's Attachments column. If several rows come back the last one wins, and no
    ''' rows give "".
    ''' </summary>
    Private Function GetAttachmentString(ByVal BookingID As Integer) As String

        Dim drAttachments As SqlDataReader = Nothing

        Try

            Dim Attachments As String = ""

            Dim strSQL As String = String.Format("SELECT Attachments FROM vwBookingsFull WHERE BookingID = {0}", BookingID)

            Try
                drAttachments = SqlHelper.ExecuteReader(Utils.ConnectionString, CommandType.Text, strSQL)

                While drAttachments.Read
                    ' GetString throws on a NULL column, so a booking with a NULL Attachments
                    ' value falls into the inner Catch below.
                    Attachments = drAttachments.GetString(0)
                End While

                Return Attachments

            Catch ex As Exception
                ' Any reader or read failure is shown as this fixed text instead of being logged.
                Return "No Attachments Required"
            Finally
                ' Runs on every path, including the early Returns, so the reader and its
                ' connection are always closed.
                If drAttachments IsNot Nothing Then drAttachments.Close()
            End Try

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Adds a logging layer around GetAttachmentString, which already handles its own read errors.
    ''' </summary>
    Private Function GetBookingMachineAttachmentsFieldValue(bookingID As Integer) As String
        Try
            Return GetAttachmentString(bookingID)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Defaults to an empty file name and booking ID -1.
    ''' </summary>
    Public Sub LoadSubContractorJobConfirmation(reportsFolderPath As String, view As ViewType)
        LoadSubContractorJobConfirmation(reportsFolderPath, view, String.Empty)
    End Sub

    Public Sub LoadSubContractorJobConfirmation(reportsFolderPath As String, view As ViewType,
                                                reportFileName As String)
        ' -1 is the marker for "no booking", which yields a report with no data and blank
        ' parameters.
        LoadSubContractorJobConfirmation(reportsFolderPath, view, reportFileName, -1)
    End Sub

    ''' <summary>
    ''' The dataset must be built before the helpers run, because it sets isMultiDaysJob and
    ''' jobDurationInDays, which GetBookingDurationFieldValue reads.
    ''' </summary>
    Public Sub LoadSubContractorJobConfirmation(reportsFolderPath As String, view As ViewType,
                                                reportFileName As String, bookingID As Integer)
        Dim mainReport As XtraReport = New rptSubContractorJobConfirmation()

        'var to hold if the report is multiple days job or not
        Dim isMultiDaysJob As Boolean = False
        Dim jobDurationInDays As Integer = 0

        Dim bookingRow As DataRow = Nothing
        Dim strSupplierPhoneFax As String = String.Empty
        Dim strMachineAttachments As String = String.Empty
        Dim strBookingDuration As String = String.Empty
        Dim strCustomerContactName As String = String.Empty
        Dim strJobNumber As String = String.Empty
        Dim strPurchaseOrderNo As String = String.Empty


        Try
            Dim ds As DS_rptSubContractorJobConfirmation
            If bookingID <> -1 Then
                ds = CreateSubContractorJobConfirmationDataSet(bookingID, isMultiDaysJob, jobDurationInDays)
                If Not ds Is Nothing Then
                    ' Only the first row is used; an ID with no matching booking leaves bookingRow
                    ' Nothing and every field blank.
                    If ds.DT_BookingFull.Rows.Count > 0 Then
                        bookingRow = ds.DT_BookingFull.Rows(0)
                    End If

                    ' JobNumber starts as the booking ID text. PurchaseOrderNo uses
                    ' Convert.ToString, which turns a DBNull CustOrderNum into an empty string.
                    If Not bookingRow Is Nothing Then
                        'Supplier Email Fax field value
                        strSupplierPhoneFax = GetSupplierEmailFaxFieldValue(bookingRow)

                        'Duration field value
                        strBookingDuration = GetBookingDurationFieldValue(bookingRow, isMultiDaysJob, jobDurationInDays)

                        'BookingSiteContact field value
                        strCustomerContactName = GetBookingCustomerSiteContactFieldValue(bookingRow)

                        'JobNumber field value
                        strJobNumber = CStr(bookingID)

                        'Purchase Order Number field value
                        strPurchaseOrderNo = Convert.ToString(bookingRow("CustOrderNum"))
                    End If
                    bookingRow = Nothing

                    ' Runs even when no booking row was found, since it issues its own query by
                    ' booking ID.
                    strMachineAttachments = GetBookingMachineAttachmentsFieldValue(bookingID)
                End If
            Else
                ds = New DS_rptSubContractorJobConfirmation()
            End If

            ' The report binds to the booking table through a BindingSource; with ID -1 this is an
            ' empty table from a new dataset.
            Dim bS As New BindingSource()
            bS.DataSource = ds.DT_BookingFull
            mainReport.DataSource = bS

            'Set Supplier Email Fax Field value
            mainReport.Parameters.Item("SupplierPhoneFax").Value = strSupplierPhoneFax
            ' Hiding each computed parameter keeps it out of the preview's parameter panel, so the
            ' values set here print without prompting the user.
            mainReport.Parameters.Item("SupplierPhoneFax").Visible = False
            mainReport.Parameters.Item("MachineAttachments").Value = strMachineAttachments
            mainReport.Parameters.Item("MachineAttachments").Visible = False
            mainReport.Parameters.Item("BookingDuration").Value = strBookingDuration
            mainReport.Parameters.Item("BookingDuration").Visible = False
            mainReport.Parameters.Item("CustomerContactName").Value = strCustomerContactName
            mainReport.Parameters.Item("CustomerContactName").Visible = False
            mainReport.Parameters.Item("JobNumber").Value = strJobNumber
            mainReport.Parameters.Item("JobNumber").Visible = False
            mainReport.Parameters.Item("PurchaseOrderNo").Value = strPurchaseOrderNo
            mainReport.Parameters.Item("PurchaseOrderNo").Visible = False
            Select Case view
                Case ViewType.Preview

                    ' On Yes, the dialog's values replace JobNumber and PurchaseOrderNo, but only
                    ' if it closes with OK. Answering No or cancelling keeps the values computed
                    ' from the booking.
                    If XtraMessageBox.Show("Do you want to enter your Job/Project Number & Purchase Order Number?",
                                           "Report",
                                           MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Question,
                                           MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Dim parameterForm As New JobConfirmationParams()
                        If parameterForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            mainReport.Parameters.Item("JobNumber").Value = parameterForm.GetJobNumber
                            mainReport.Parameters.Item("PurchaseOrderNo").Value = parameterForm.GetPurchaseOrderNo
                        End If
                    End If

                    mainReport.ShowPreview()

                Case ViewType.Designer
            End Select
            ds = Nothing
        Catch ex As Exception
            Throw ex
        End Try


    End Sub

#End Region


    ''' <summary>
    ''' Defaults to an empty file name.
    ''' </summary>
    Public Sub LoadBookingReport(reportsFolderPath As String, view As ViewType)
        LoadBookingReport(reportsFolderPath, view, String.Empty)
    End Sub

    Public Sub LoadBookingReport(reportsFolderPath As String, view As ViewType, reportFileName As String)
        ' Passes -1 as the booking ID, matching the job confirmation overloads.
        LoadBookingReport(reportsFolderPath, view, reportFileName, -1)
    End Sub

    ''' <summary>
    ''' No query runs here, so the report is bound to the dataset exactly as constructed.
    ''' </summary>
    Public Sub LoadBookingReport(reportsFolderPath As String, view As ViewType, reportFileName As String,
                                 bookingID As Integer)
        Dim mainReport As XtraReport = New rptBookingReport()
        Dim ds As New DS_BookingReport()
        Dim reportTitle As String = "Booking Report"
        Dim bS As New BindingSource()
        bS.DataSource = ds
        ' DataMember picks the table inside the dataset, whereas the job confirmation binds the
        ' table object directly.
        bS.DataMember = ds.DT_BookingFull.TableName
        mainReport.DataSource = bS

        mainReport.ShowPreview()
    End Sub

End Class
