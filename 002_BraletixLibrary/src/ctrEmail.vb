' An email-composing user control that collects recipients, a subject, a plain or HTML body, and a
' list of attachments for one booking. InitMe stores the booking context, builds the in-memory
' attachment table from stored attachments and local paths, and then lays out the grid for the
' chosen attachment source. Reading Attachments commits grid edits, downloads stored files on
' demand and, for the CranePack source, appends files generated from ticked WHS rows.
' AttachmentChunks uses that list to form size-limited groups, zipping any file that is too large.
' InitMe must run first, because the grid handlers and Attachments all work on the table it
' creates.
Imports Braletix.Library.SMSUtils
Imports DevExpress.XtraRichEdit
Imports System.IO
Imports System.IO.Compression

Public Class ctrEmail
    ''' <summary>
    ''' The one attachment table bound to griFile. Stored attachments arrive with an empty filename
    ''' and a positive SourceId until they are downloaded. Local and dropped files carry a path and
    ''' SourceId 0. Rows added through the "add" button carry a path but no SourceId or filesize.
    ''' </summary>
    Dim mAttachments As DataTable
    Dim m_attachmentSource As EmailAttachmentSources
    ''' <summary>
    ''' A positive value in any of these three ids enables the contact-picker buttons on the To, CC
    ''' and BCC boxes.
    ''' </summary>
    Dim mCustomerId As Long = 0
    Dim mSuppplierID As Long = 0
    Dim mSiteAddressID As Long = 0
    Dim mBookingId As Long = 0
    ''' <summary>
    ''' When the source is not CranePack, this enum's name is the booking type used to look up
    ''' stored attachments.
    ''' </summary>
    Dim mmessageType As MessageTypeExt = MessageTypeExt.NA
    Dim _allowHTML As Boolean
    ''' <summary>
    ''' Holds per-row copies of the filename button editor, keyed by the row handle as text, so
    ''' CustomRowCellEdit reuses one editor per handle instead of creating one on each request.
    ''' </summary>
    Dim tokenEditControlsCached As New Dictionary(Of String, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit)()
    ''' <summary>
    ''' These three WHS tables are filled only by loadWHS for the CranePack source and otherwise
    ''' stay Nothing, which Attachments checks before selecting from them.
    ''' </summary>
    Private mWHS As DataTable = Nothing
    Private mWHS_Asset As DataTable = Nothing
    Private mWHS_Linked As DataTable = Nothing

    ''' <summary>
    ''' The context fields are stored before buildFileAttachment runs because it reads
    ''' m_attachmentSource and mmessageType. formatFileGrid comes after binding because it
    ''' configures columns of the bound grid. When no customer, supplier or site address id is
    ''' positive, the picker buttons are removed, matching the guard in the three ButtonClick
    ''' handlers.
    ''' </summary>
    Public Sub InitMe(bookingId As Long, attachmentSource As EmailAttachmentSources, AttachmentLocation As String, _
                      Optional Files As List(Of String) = Nothing, Optional CustomerId As Long = 0, Optional SupplierID As Long = 0, _
                       Optional SiteAddressId As Long = 0, Optional messageType As MessageTypeExt = MessageTypeExt.NA, Optional AutoloadAttachment As Boolean = True)
        mBookingId = bookingId
        mCustomerId = CustomerId
        mSuppplierID = SupplierID
        mSiteAddressID = SiteAddressId
        m_attachmentSource = attachmentSource
        mmessageType = messageType
        buildFileAttachment(Files, AttachmentLocation, AutoloadAttachment)

        formatFileGrid()

        If CustomerId <= 0 AndAlso SupplierID <= 0 AndAlso SiteAddressId <= 0 Then
            txtSendTo.Properties.Buttons.Clear()
            txtCC.Properties.Buttons.Clear()
            txtBCC.Properties.Buttons.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds mAttachments from nothing on every call, so earlier rows are discarded. The column
    ''' names defined here are the ones every other method reads.
    ''' </summary>
    Private Sub buildFileAttachment(Files As List(Of String), AttachmentLocation As String, AutoloadAttachment As Boolean)
        mAttachments = New DataTable()
        mAttachments.Columns.Add("isselected", GetType(Boolean))
        mAttachments.Columns.Add("filename", GetType(String))
        mAttachments.Columns.Add("displayname", GetType(String))
        mAttachments.Columns.Add("groupname", GetType(String))
        mAttachments.Columns.Add("operator_asset", GetType(String))
        mAttachments.Columns.Add("portfolio_type", GetType(String))
        mAttachments.Columns.Add("expirydate", GetType(DateTime))
        mAttachments.Columns.Add("isExpired", GetType(Boolean))
        mAttachments.Columns.Add("filesize", GetType(Double))

        ' These three columns identify a stored file so Attachments can download it later;
        ' source_filename keeps the stored name while filename stays empty until then.
        mAttachments.Columns.Add("SourceId", GetType(Integer))
        mAttachments.Columns.Add("SourceType", GetType(String))
        mAttachments.Columns.Add("source_filename", GetType(String))

        ' CranePack attachments are requested with the fixed type "cranepack"; any other source
        ' uses the message type name, for example "NA" by default.
        Dim bookingType As String = ""
        If m_attachmentSource = EmailAttachmentSources.CranePack Then
            bookingType = "cranepack"
        Else
            bookingType = mmessageType.ToString()
        End If

        If bookingType.Length > 0 Then
            If AutoloadAttachment Then

                ' Optional columns are copied only when the query result has them; otherwise each
                ' new row gets a default (False, an empty string, DBNull or 0), so later reads
                ' find a known value.
                Dim atDts As DataTable = _dorvirio.Attachment.DAL.FileAttachmentExtended.getEmailAttachments(mBookingId, bookingType)
                If atDts IsNot Nothing AndAlso atDts.Rows.Count > 0 Then
                    For Each r As DataRow In atDts.Rows
                        Dim nr = mAttachments.NewRow()
                        nr("SourceId") = r("SourceId")
                        nr("SourceType") = r("SourceType")
                        nr("source_filename") = r("filename")

                        If atDts.Columns.Contains("isselected") Then
                            nr("isselected") = r("isselected")
                        Else
                            nr("isselected") = False
                        End If
                        ' An empty filename marks a stored attachment that has not been downloaded
                        ' yet.
                        nr("filename") = String.Empty
                        nr("displayname") = r("displayname")

                        If atDts.Columns.Contains("groupname") Then
                            nr("groupname") = r("groupname")
                        Else
                            nr("groupname") = String.Empty
                        End If

                        If atDts.Columns.Contains("operator_asset") Then
                            nr("operator_asset") = r("operator_asset")
                        Else
                            nr("operator_asset") = String.Empty
                        End If

                        If atDts.Columns.Contains("portfolio_type") Then
                            nr("portfolio_type") = r("portfolio_type")
                        Else
                            nr("portfolio_type") = String.Empty
                        End If

                        If atDts.Columns.Contains("expirydate") Then
                            nr("expirydate") = r("expirydate")
                        Else
                            nr("expirydate") = DBNull.Value
                        End If

                        If atDts.Columns.Contains("isExpired") Then
                            nr("isExpired") = r("isExpired")
                        Else
                            nr("isExpired") = False
                        End If

                        ' The source's SizeInKB is stored as filesize, so the size summary totals
                        ' kilobytes.
                        If atDts.Columns.Contains("SizeInKB") Then
                            nr("filesize") = r("SizeInKB")
                        Else
                            nr("filesize") = 0
                        End If

                        mAttachments.Rows.Add(nr)
                    Next
                End If
            End If
        End If

        ' Only paths that exist are added. They start unselected with SourceId 0, so Attachments
        ' never tries to download them. In the non-CranePack layout the selection column is
        ' hidden, so they are returned regardless of the flag.
        If Files IsNot Nothing AndAlso Files.Count > 0 Then
            For Each f As String In Files
                If File.Exists(f) Then
                    Dim newRow As DataRow = mAttachments.NewRow()
                    newRow("SourceId") = 0
                    newRow("isselected") = False
                    newRow("filename") = f
                    newRow("displayname") = Path.GetFileName(f)
                    newRow("groupname") = ""
                    newRow("filesize") = getFileSize(f)
                    mAttachments.Rows.Add(newRow)
                End If
            Next
        End If

        ' The table is bound only after all rows are added.
        griFile.DataSource = mAttachments
    End Sub

    ''' <summary>
    ''' Converts the library's kilobyte size to Double to match the filesize column type.
    ''' </summary>
    Private Function getFileSize(fileName As String) As Double
        Return Convert.ToDouble(_dorvirio.Attachment.Utils.SizeInKB(fileName))
    End Function

    ''' <summary>
    ''' CranePack gets a read-only grid with no new-item row, visible selection and expiry columns,
    ''' and loaded WHS tabs. Other sources hide selection, grouping, expiry and the WHS layout.
    ''' Attachments later reads whether the isselected column is visible, so this layout also
    ''' decides whether ticking filters the returned files.
    ''' </summary>
    Private Sub formatFileGrid()
        If m_attachmentSource = EmailAttachmentSources.CranePack Then
            vwFile.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
            vwFile.Columns("filename").OptionsColumn.AllowEdit = False
            vwFile.Columns("filename").ColumnEdit = Nothing
            vwFile.Columns("displayname").OptionsColumn.AllowEdit = False
            vwFile.Columns("filename").Visible = False
            ' isExpired1 is a grid-only column whose cell _CustomDrawCell paints from the row's
            ' isExpired value.
            vwFile.Columns("isExpired1").Visible = True
            vwFile.Columns("operator_asset").Visible = True
            vwFile.Columns("portfolio_type").Visible = True
            vwFile.Columns("expirydate").Visible = True

            Me.vwFile.ExpandAllGroups()

            loadWHS()
            loWHS.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            loWHS.SelectedTabPage = LayoutControlGroup2
        Else
            vwFile.Columns("isExpired1").Visible = False
            vwFile.Columns("groupname").GroupIndex = -1
            vwFile.Columns("groupname").Visible = False
            vwFile.Columns("isselected").Visible = False
            vwFile.Columns("isselected").OptionsColumn.ShowInCustomizationForm = False

            vwFile.Columns("operator_asset").Visible = False
            vwFile.Columns("portfolio_type").Visible = False
            vwFile.Columns("expirydate").Visible = False
            loWHS.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' Places the splitter at 60% of the control width; for example, a width of 1000 puts it at
    ''' 600.
    ''' </summary>
    Public Sub Adjust()
        spSplitLeft.Position = CInt(Me.Width * 0.6)
    End Sub

    Public Property Emails() As String
        Get
            Return txtSendTo.Text
        End Get
        Set(value As String)
            txtSendTo.Text = value
        End Set
    End Property

    Public Property CCs() As String
        Get
            Return txtCC.Text
        End Get
        Set(value As String)
            txtCC.Text = value
        End Set
    End Property

    Public Property BCCs() As String
        Get
            Return txtBCC.Text
        End Get
        Set(value As String)
            txtBCC.Text = value
        End Set
    End Property

    Public Property Content() As String
        Get
            Return txtContent.Text
        End Get
        Set(value As String)
            txtContent.Text = value
        End Set
    End Property

    Public Property HTMLContent() As String
        Get
            Return txtHTMLContent.HtmlText
        End Get
        Set(value As String)
            txtHTMLContent.HtmlText = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return txtSubject.Text
        End Get
        Set(value As String)
            txtSubject.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Swaps which body editor is shown and also decides which one isValid checks. Content and
    ''' HTMLContent keep their own text regardless of this flag.
    ''' </summary>
    Public Property AllowHTML() As Boolean
        Get
            Return _allowHTML
        End Get
        Set(value As Boolean)
            _allowHTML = value
            If _allowHTML Then
                loPlainText.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                loHTML.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                loPlainText.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                loHTML.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter has side effects: it commits grid edits, accepts table changes, may download
    ''' files, shows wait forms and message boxes, and writes downloaded paths back into filename,
    ''' so a later read does not download the same file again.
    ''' </summary>
    Public ReadOnly Property Attachments() As String()
        Get
            ' Closing and posting the editor pushes a half-finished checkbox edit into the table
            ' before the loop reads isselected.
            vwFile.CloseEditor()
            vwFile.PostEditor()

            mAttachments.AcceptChanges()

            ' Ticking acts as a filter only when the selection column is visible, which is the
            ' CranePack layout; otherwise every row with a path is returned.
            Dim bAllowSelection As Boolean = vwFile.Columns("isselected").Visible
            Dim selectedFiles As List(Of String) = New List(Of String)()
            For Each r As DataRow In mAttachments.Rows
                ' Errors are caught per row, so a failure shows a message and the loop continues
                ' with the next row.
                Try
                    If bAllowSelection AndAlso (DBNull.Value.Equals(r("isselected")) OrElse Not r("isselected")) Then
                        Continue For
                    End If

                    ' An empty filename with a positive SourceId means a stored file not yet on
                    ' disk. A download result counts as failed when it is empty, starts with
                    ' "Error" or does not exist; its text is then shown, and the row adds nothing
                    ' because filename stays empty.
                    If DBNull.Value.Equals(r("filename")) OrElse r("filename").ToString.Length = 0 Then
                        If Not DBNull.Value.Equals(r("SourceId")) AndAlso r("SourceId") > 0 Then
                            showWF(String.Format("Download file {0} ... ", r("source_filename")))
                            Dim f As String = _dorvirio.Attachment.Utils.downloadFile(r("SourceId"), r("source_filename").ToString(), _
                                CType(r("SourceType"), _dorvirio.Attachment.DAL.SourceType), GlobalApp.Settings.FileLocationType, AddressOf Errors.LogError.Write)
                            If f.Length > 0 AndAlso Not f.StartsWith("Error") AndAlso File.Exists(f) Then
                                r("filename") = f
                            Else
                                closeWF()
                                DevExpress.XtraEditors.XtraMessageBox.Show(f, "Download Attachment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If

                    ' A row is returned only when it holds a non-blank path after the download
                    ' step.
                    If Not DBNull.Value.Equals(r("filename")) AndAlso r("filename").ToString.Trim.Length > 0 Then
                        selectedFiles.Add(r("FileName").ToString())
                    End If
                Catch ex As Exception
                    closeWF()

                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Next
            ' The wait form opened by any download is closed once after the loop.
            closeWF()

            ' Ticked rows (chk=true) from the three WHS tables are merged in table order and
            ' de-duplicated by Id, so the first occurrence wins. For example, Id 7 ticked in both
            ' the job asset and linked tables is processed once, from the job asset row.
            If m_attachmentSource = EmailAttachmentSources.CranePack Then
                Dim whsRows As DataRow() = Nothing
                Dim whsAsset As DataRow() = Nothing
                Dim whsLinked As DataRow() = Nothing
                If mWHS IsNot Nothing Then
                    whsRows = mWHS.Select("chk=true")
                End If
                If mWHS_Asset IsNot Nothing Then
                    whsAsset = mWHS_Asset.Select("chk=true")
                End If
                If mWHS_Linked IsNot Nothing Then
                    whsLinked = mWHS_Linked.Select("chk=true")
                End If

                Try
                    ' The wait form appears only when at least one WHS row is ticked.
                    If (whsRows IsNot Nothing AndAlso whsRows.Length > 0) OrElse (whsAsset IsNot Nothing AndAlso whsAsset.Length > 0) OrElse (whsLinked IsNot Nothing AndAlso whsLinked.Length > 0) Then
                        showWF("Process WHS files...")
                    End If

                    Dim whsIDs As List(Of Long) = New List(Of Long)
                    Dim selectedRows As List(Of DataRow) = New List(Of DataRow)()

                    If whsRows IsNot Nothing AndAlso whsRows.Length > 0 Then
                        For Each linkRow In whsRows
                            If Not whsIDs.Contains(linkRow("Id")) Then
                                whsIDs.Add(linkRow("Id"))
                                selectedRows.Add(linkRow)
                            End If
                        Next
                    End If
                    If whsAsset IsNot Nothing AndAlso whsAsset.Length > 0 Then
                        For Each linkRow In whsAsset
                            If Not whsIDs.Contains(linkRow("Id")) Then
                                whsIDs.Add(linkRow("Id"))
                                selectedRows.Add(linkRow)
                            End If
                        Next
                    End If

                    If whsLinked IsNot Nothing AndAlso whsLinked.Length > 0 Then
                        For Each linkRow In whsLinked
                            If Not whsIDs.Contains(linkRow("Id")) Then
                                whsIDs.Add(linkRow("Id"))
                                selectedRows.Add(linkRow)
                            End If
                        Next
                    End If

                    If selectedRows.Count > 0 Then
                        Me.processWHSFiles(selectedRows, selectedFiles)
                    End If

                Catch ex As Exception
                    closeWF()

                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    closeWF()
                End Try
            End If

            ' Grid files come first in row order, followed by the generated WHS files.
            Return selectedFiles.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Only rows with a non-blank Template produce a file, which is appended to the caller's list.
    ''' A result starting with "ERROR" shows a message and stops the remaining rows, while files
    ''' already added stay in the list. Results that are not an existing file are skipped without a
    ''' message.
    ''' </summary>
    Private Sub processWHSFiles(selectedRows As List(Of DataRow), ByRef selectedFiles As List(Of String))
        For Each r In selectedRows
            If Not DBNull.Value.Equals(r("Template")) AndAlso r("Template").ToString.Trim.Length > 0 Then
                Dim fx As String = DAL.WHS.DoProcessWSH(r("Id"), mBookingId, False, SplashScreenManager1)
                If fx.StartsWith("ERROR") Then
                    Me.closeWF()
                    DevExpress.XtraEditors.XtraMessageBox.Show(fx, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                If File.Exists(fx) Then
                    selectedFiles.Add(fx)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A wait form that is already visible is reused, so repeated calls only update the
    ''' description. Empty text leaves the description unchanged, and exceptions are swallowed so
    ''' the wait form never interrupts the caller's work.
    ''' </summary>
    Private Sub showWF(Optional s As String = "")
        Try
            If Not SplashScreenManager1.IsSplashFormVisible Then
                SplashScreenManager1.ShowWaitForm()
            End If

            If s.Length > 0 Then
                SplashScreenManager1.SetWaitFormDescription(s)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no wait form is shown, so callers close it freely on several paths.
    ''' </summary>
    Private Sub closeWF()
        Try
            If SplashScreenManager1.IsSplashFormVisible Then
                SplashScreenManager1.CloseWaitForm()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function isValid() As String
        If txtSendTo.Text.Trim.Length = 0 Then
            Return "Please enter email to send"
        Else
            For Each e As String In txtSendTo.Text.Trim.Split(";")
                If Not Utils.isEmailValid(e) Then
                    txtSendTo.Focus()
                    Return String.Format("{0} is not a valid email", e)
                End If
            Next

            ' CC and BCC are checked when their untrimmed text is non-empty, so text of only
            ' spaces is trimmed to one empty entry and still validated.
            If txtCC.Text.Length > 0 Then
                For Each e As String In txtCC.Text.Trim.Split(";")
                    If Not Utils.isEmailValid(e) Then
                        txtCC.Focus()
                        Return String.Format("{0} is not a valid email", e)
                    End If
                Next
            End If

            If txtBCC.Text.Length > 0 Then
                For Each e As String In txtBCC.Text.Trim.Split(";")
                    If Not Utils.isEmailValid(e) Then
                        txtBCC.Focus()
                        Return String.Format("{0} is not a valid email", e)
                    End If
                Next
            End If

            If txtSubject.Text.Trim.Length = 0 Then
                Return "Please enter email subject"
            Else
                ' The body checked is the one AllowHTML shows. For HTML, the rich editor's plain
                ' Text is used, so formatting with no text counts as empty.
                If _allowHTML Then
                    If txtHTMLContent.Text.Trim.Length = 0 Then
                        Return "Please enter email content"
                    End If
                Else
                    If txtContent.Text.Trim.Length = 0 Then
                        Return "Please enter email content"
                    End If
                End If
            End If

            Return ""
        End If
    End Function

    ''' <summary>
    ''' Reacts only while the filename column is focused, and tells the buttons apart by their Tag
    ''' values "add", "open" and "delete".
    ''' </summary>
    Private Sub cmdSelectTemplate_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles cmdSelectTemplate.ButtonClick
        Try
            If vwFile.FocusedColumn IsNot Nothing AndAlso vwFile.FocusedColumn.FieldName = "filename" Then
                Try
                    If e.Button.Tag.ToString = "add" Then
                        Dim sf As New OpenFileDialog
                        sf.Multiselect = True
                        sf.Title = "Select files to attach to email"
                        If sf.ShowDialog = DialogResult.OK Then
                            ' The first chosen file fills the focused row, or a new row when none
                            ' is focused; further files are appended as new rows. All are marked
                            ' selected but get no filesize, so the size summary skips them.
                            Dim i As Integer = 0
                            For Each f As String In sf.FileNames
                                If i = 0 Then
                                    Dim nr As DataRow = vwFile.GetDataRow(vwFile.FocusedRowHandle)
                                    If nr Is Nothing Then
                                        nr = mAttachments.NewRow()
                                        nr("displayname") = Path.GetFileName(f)
                                        nr("filename") = f
                                        nr("isselected") = True
                                        mAttachments.Rows.Add(nr)
                                    Else
                                        nr("displayname") = Path.GetFileName(f)
                                        nr("filename") = f
                                        nr("isselected") = True

                                        ' AcceptChanges is called only on rows already attached to
                                        ' the table.
                                        If nr.RowState <> DataRowState.Detached Then
                                            nr.AcceptChanges()
                                        End If
                                    End If
                                Else
                                    Dim nr As DataRow = mAttachments.NewRow()
                                    nr("displayname") = Path.GetFileName(f)
                                    nr("filename") = f
                                    nr("isselected") = True
                                    mAttachments.Rows.Add(nr)
                                End If
                                i += 1
                            Next

                            ' The editor is committed before the table accepts changes, so the
                            ' grid and table agree on the new paths.
                            vwFile.CloseEditor()
                            vwFile.UpdateCurrentRow()

                            mAttachments.AcceptChanges()
                        End If

                        sf = Nothing
                    ElseIf e.Button.Tag.ToString = "open" Then
                        Dim r As DataRow = vwFile.GetDataRow(vwFile.FocusedRowHandle)
                        If r Is Nothing Then Exit Sub
                        If r IsNot Nothing AndAlso r("filename") IsNot Nothing AndAlso r("filename").ToString.Length > 0 Then
                            Try
                                ' Opens the file with its associated program; any failure is
                                ' ignored.
                                Process.Start(r("filename").ToString())
                            Catch ex As Exception

                            End Try

                        End If
                    ElseIf e.Button.Tag.ToString = "delete" Then
                        ' Accepting right after deleting makes the removal final instead of a
                        ' pending change.
                        vwFile.DeleteRow(vwFile.FocusedRowHandle)
                        mAttachments.AcceptChanges()
                    End If
                Catch ex As Exception
                    Errors.LogError.Write(ex)
                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the contact picker limited to the stored customer, supplier or site, seeded with the
    ''' current addresses, and replaces the text only on OK. The CC and BCC handlers below do the
    ''' same for their boxes.
    ''' </summary>
    Private Sub txtSendTo_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtSendTo.ButtonClick
        If (mCustomerId > 0) Or (mSuppplierID > 0) Or (mSiteAddressID > 0) Then
            Using f As New frmSelectContact()
                f.CustomerID = mCustomerId
                f.SupplierID = mSuppplierID
                f.SiteAddressId = mSiteAddressID
                f.AllowMany = True
                f.ShowEmailTextbox = True
                f.Emails = txtSendTo.Text
                If f.ShowDialog() = DialogResult.OK Then
                    txtSendTo.Text = f.Emails
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as the To box, applied to CC.
    ''' </summary>
    Private Sub txtCC_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtCC.ButtonClick
        If (mCustomerId > 0) Or (mSuppplierID > 0) Or (mSiteAddressID > 0) Then
            Using f As New frmSelectContact()
                f.CustomerID = mCustomerId
                f.SupplierID = mSuppplierID
                f.SiteAddressId = mSiteAddressID
                f.AllowMany = True
                f.ShowEmailTextbox = True
                f.Emails = txtCC.Text
                If f.ShowDialog() = DialogResult.OK Then
                    txtCC.Text = f.Emails
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as the To box, applied to BCC.
    ''' </summary>
    Private Sub txtBCC_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtBCC.ButtonClick
        If (mCustomerId > 0) Or (mSuppplierID > 0) Or (mSiteAddressID > 0) Then
            Using f As New frmSelectContact()
                f.CustomerID = mCustomerId
                f.SupplierID = mSuppplierID
                f.SiteAddressId = mSiteAddressID
                f.AllowMany = True
                f.ShowEmailTextbox = True
                f.Emails = txtBCC.Text
                If f.ShowDialog() = DialogResult.OK Then
                    txtBCC.Text = f.Emails
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Posting on each click writes the tick into the WHS table at once, which Attachments relies
    ''' on when it selects chk=true rows.
    ''' </summary>
    Private Sub chkWHS_CheckedChanged(sender As Object, e As EventArgs) Handles chkWHS.CheckedChanged
        vwWHS.PostEditor()
    End Sub

    ''' <summary>
    ''' Supplies the filename cell editor for each row: a copy of cmdSelectTemplate cached by row
    ''' handle. The "add" button is hidden when the row already has a path and shown when it is
    ''' empty. Visibility is reset on every call, so a cached editor matches whichever row currently
    ''' has that handle.
    ''' </summary>
    Private Sub vwFile_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles vwFile.CustomRowCellEdit
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If view Is Nothing OrElse e.Column Is Nothing OrElse e.Column.FieldName <> "filename" Then Return

        Dim r As DataRow = view.GetDataRow(e.RowHandle)
        If r Is Nothing Then Return

        ' The integer row handle is converted to text to serve as the cache key.
        Dim hdl As String = e.RowHandle
        If tokenEditControlsCached Is Nothing Then
            tokenEditControlsCached = New Dictionary(Of String, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit)()
        End If
        Dim rb As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        If Not tokenEditControlsCached.ContainsKey(hdl) Then
            rb = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
            rb.Assign(cmdSelectTemplate)
            tokenEditControlsCached(hdl) = rb
        Else
            rb = tokenEditControlsCached(hdl)
        End If

        If Not DBNull.Value.Equals(r("filename")) AndAlso r("filename").ToString.Trim.Length > 0 Then
            For c As Integer = 0 To rb.Buttons.Count
                If rb.Buttons(c).Tag IsNot Nothing AndAlso rb.Buttons(c).Tag = "add" Then
                    rb.Buttons(c).Visible = False
                    Exit For
                End If
            Next
        Else
            For c As Integer = 0 To rb.Buttons.Count
                If rb.Buttons(c).Tag IsNot Nothing AndAlso rb.Buttons(c).Tag = "add" Then
                    rb.Buttons(c).Visible = True
                    Exit For
                End If
            Next
        End If

        e.RepositoryItem = rb
    End Sub

    ''' <summary>
    ''' Expects a dataset with the general, job asset and linked asset WHS tables at positions 0, 1
    ''' and 2. The shared type list is copied for the second and third combos, so each combo is
    ''' bound to its own table.
    ''' </summary>
    Private Sub loadWHS()
        Dim ds As DataSet = DAL.WHS.emailPlantPack(mBookingId)

        mWHS = ds.Tables(0)
        mWHS_Asset = ds.Tables(1)
        mWHS_Linked = ds.Tables(2)

        griWHS.DataSource = mWHS
        griJobAssetWSH.DataSource = mWHS_Asset
        vwJobAssetWSH.ExpandAllGroups()
        griLinkedAssetWSH.DataSource = mWHS_Linked
        vwLinkedAssetWSH.ExpandAllGroups()

        Dim dtWHSType As DataTable = DAL.WHS.getWSHType()
        cboWHSType.DataSource = dtWHSType
        cboWHSType.DisplayMember = "Name"

        cboTypeJobAsset.DataSource = dtWHSType.Copy()
        cboTypeJobAsset.DisplayMember = "Name"

        cboTypeLinkedAsset.DataSource = dtWHSType.Copy()
        cboTypeLinkedAsset.DisplayMember = "Name"
    End Sub

    ''' <summary>
    ''' Centres the "Expired" image in the isExpired1 cell of expired rows. For example, a cell at X
    ''' 100 with width 40 and a 16-pixel image draws at X 112. Handled is set only then, so other
    ''' rows keep default drawing.
    ''' </summary>
    Private Sub _CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles vwFile.CustomDrawCell
        Dim r As DataRow = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetDataRow(e.RowHandle)
        If r Is Nothing Then Return
        If e.Column.FieldName = "isExpired1" Then
            If Not DBNull.Value.Equals(r("isExpired")) AndAlso r("isExpired") Then
                Dim bmp As System.Drawing.Image = icBookingGrid.Images("Expired")
                Dim pt As Point = New Point(CInt(e.Bounds.Location.X + e.Bounds.Width / 2 - bmp.Width / 2), CInt(e.Bounds.Location.Y + e.Bounds.Height / 2 - bmp.Height / 2))
                e.Cache.DrawImage(bmp, pt)
                e.Handled = True
            End If
        ElseIf e.Column.FieldName = "filename" Then
        End If
    End Sub

    ''' <summary>
    ''' Running total kept between the summary's Start and Finalize steps.
    ''' </summary>
    Dim totalSize As Double = 0
    ''' <summary>
    ''' The filesize total counts only selected rows with a size. For example, selected rows of 120
    ''' and 30 KB plus an unselected 500 KB row give 150.
    ''' </summary>
    Private Sub vwFile_CustomSummaryCalculate(sender As Object, e As DevExpress.Data.CustomSummaryEventArgs) Handles vwFile.CustomSummaryCalculate
        If e.Item.FieldName = "filesize" Then
            If e.SummaryProcess = DevExpress.Data.CustomSummaryProcess.Start Then
                totalSize = 0

            ElseIf e.SummaryProcess = DevExpress.Data.CustomSummaryProcess.Calculate Then
                If Not DBNull.Value.Equals(e.Row("isselected")) AndAlso CBool(e.Row("isselected")) Then
                    If Not DBNull.Value.Equals(e.Row("filesize")) Then
                        totalSize += e.Row("filesize")
                    End If
                End If
            ElseIf e.SummaryProcess = DevExpress.Data.CustomSummaryProcess.Finalize Then
                e.TotalValue = totalSize

            End If
        End If
    End Sub

    Private Sub vwFile_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles vwFile.CellValueChanged
        ' Recalculates the total as soon as a selection tick changes.
        If e.Column.FieldName = "isselected" Then vwFile.UpdateTotalSummary()
    End Sub

    ''' <summary>
    ''' Posting the checkbox immediately raises CellValueChanged, so the size total updates on
    ''' click.
    ''' </summary>
    Private Sub chkSelect_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelect.CheckedChanged
        vwFile.PostEditor()
    End Sub

    Private Sub griFile_DragOver(sender As Object, e As DragEventArgs) Handles griFile.DragOver
    End Sub

    ''' <summary>
    ''' Dropped files are added as selected rows unless a row with the same display name exists, so
    ''' a second file with the same name from another folder is ignored. One try block covers the
    ''' whole drop, so an error stops the remaining files.
    ''' </summary>
    Private Sub griFile_DragDrop(sender As Object, e As DragEventArgs) Handles griFile.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            Try
                Dim files() As String = e.Data.GetData(DataFormats.FileDrop, False)
                For Each f As String In files
                    Dim fileName = Path.GetFileName(f)
                    If Not mAttachments.AsEnumerable().Any(Function(r) r.Field(Of String)("displayname") = fileName) Then
                        Dim newRow As DataRow = mAttachments.NewRow()
                        newRow("SourceId") = 0
                        newRow("isselected") = True
                        newRow("filename") = f
                        newRow("displayname") = fileName
                        newRow("groupname") = ""
                        newRow("filesize") = getFileSize(f)
                        mAttachments.Rows.Add(newRow)
                    End If
                Next
            Catch ex As Exception
                Errors.LogError.Write(ex)
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the copy cursor only for file drops; DragDrop checks the same format again.
    ''' </summary>
    Private Sub griFile_DragEnter(sender As Object, e As DragEventArgs) Handles griFile.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Reads Attachments, with all its side effects, then packs files greedily in their given
    ''' order. A group is closed when the next file would push it past the limit; for example, a 10
    ''' MB limit with files of 6, 5 and 3 MB gives [6] and [5, 3]. A path that no longer exists
    ''' throws FileNotFoundException.
    ''' </summary>
    Public Function AttachmentChunks(ByVal maxChunkSizeMB As Integer) As List(Of List(Of String))
        Dim allFiles As String() = Attachments
        ' The Long literals keep the multiplication in Long; for example, 25 becomes 26,214,400
        ' bytes.
        Dim maxBytes As Long = maxChunkSizeMB * 1024L * 1024L

        ' The temp folder must exist before any zip folder is created inside it.
        Dim tmpFld As String = _dorvirio.Attachment.Utils.getTMPFolder()
        If Not Directory.Exists(tmpFld) Then Directory.CreateDirectory(tmpFld)

        Dim chunks As New List(Of List(Of String))
        Dim currentChunk As New List(Of String)
        Dim currentSize As Long = 0

        For Each filePath As String In allFiles
            Dim fi As New FileInfo(filePath)
            If Not fi.Exists Then Throw New FileNotFoundException(filePath)

            Dim actualPath As String = fi.FullName
            Dim actualSize As Long = fi.Length

            ' If file alone exceeds max size, compress it to TMP
            If fi.Length > maxBytes Then
                ' A file larger than the limit is zipped on its own into a new folder of the temp
                ' folder, so files of the same name never share a zip. If the zip is still over the
                ' limit the whole call fails instead of skipping the file.
                Dim zipName As String = Path.GetFileNameWithoutExtension(fi.Name) & ".zip"
                Dim zipDir As String = Path.Combine(tmpFld, Utils.generateUniqueFileName())
                Directory.CreateDirectory(zipDir)
                Dim zipPath As String = Path.Combine(zipDir, zipName)

                Using archive As ZipArchive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
                    archive.CreateEntryFromFile(fi.FullName, fi.Name, CompressionLevel.Optimal)
                End Using

                Dim zipInfo As New FileInfo(zipPath)
                If zipInfo.Length <= maxBytes Then
                    actualPath = zipInfo.FullName
                    actualSize = zipInfo.Length
                Else
                    Throw New Exception($"File too large even after compression: {fi.FullName}")
                End If
            End If

            ' Add to current chunk if it fits, else start new chunk
            If currentSize + actualSize > maxBytes Then
                ' After the compression step every file fits within the limit, so a group is
                ' closed only when it already holds a file, and no empty group is produced.
                chunks.Add(currentChunk)
                currentChunk = New List(Of String)
                currentSize = 0
            End If

            currentChunk.Add(actualPath)
            currentSize += actualSize
        Next

        ' The last open group is added only if it has files, so no attachments yields an empty
        ' list.
        If currentChunk.Count > 0 Then chunks.Add(currentChunk)
        Return chunks
    End Function
End Class
