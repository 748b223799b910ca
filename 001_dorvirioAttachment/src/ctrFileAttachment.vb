' Lists the file attachments of one source record in a DevExpress grid and lets the user add,
' view, copy, delete, archive and flag them, with an optional preview pane beside the grid. All
' rows live in the DataTable mDetails, which LoadAttachments fills on a background task and later
' handlers edit in place. Rows with FileAttachmentId 0 are pending local files known only to the
' table until Save stores them under a source id. For rows with a positive id, each change is
' written through the DAL first and then mirrored in the row, followed by AcceptChanges. InitMe
' must run before loading, since it fills the shared DAL settings, the location type and the log
' delegate; SourceType should be set before InitMe, because InitMe hides some columns for scripts.
' Changes of focus, row count, filter or data source refresh the preview, and the right-click menu
' shows only the toggles that the selected rows can use.
Imports DevExpress.XtraBars
Imports System.Drawing
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports System.IO
Imports DevExpress.XtraEditors.Repository

Public Class ctrFileAttachment
    ''' <summary>
    ''' Log callback passed to InitMe. It may be Nothing, so every use checks it before calling.
    ''' </summary>
    Dim writeLog As Utils.WriteLogDelegate
    ''' <summary>
    ''' Table behind the grid. It stays Nothing until the first load finishes, and the add, delete,
    ''' flag and Save paths use it without a Nothing check, so they assume a load has completed.
    ''' </summary>
    Dim mDetails As DataTable = Nothing
    Private m_SourceType As DAL.SourceType = DAL.SourceType.Nothing
    Private m_SourceId As Integer
    ''' <summary>
    ''' Blocks overlapping loads: LoadAttachments sets it before starting its task, and the task
    ''' clears it in its Finally block.
    ''' </summary>
    Private m_isInprogress As Boolean = False
    ''' <summary>
    ''' When True, finalaction hides the isViewable column after each load, the context menu never
    ''' offers show/hide, and the value is handed to the add dialog.
    ''' </summary>
    Public Property DisableShowHideFromOperator As Boolean
    Public Event DocumentAdded(FileAttachmentId As Long, fileNameOnly As String)
    Public Event DocumentDeleted(FileAttachmentId As Long, fileNameOnly As String)
    ''' <summary>
    ''' Set by ApplySecurity2025; ShowingEditor reads it to refuse edits of the documentType cell.
    ''' </summary>
    Private _changeDocumentType As Boolean = False
    ''' <summary>
    ''' Permissions both disable and hide the add and delete items. The enabled state of bbiAdd also
    ''' decides whether files dropped onto the grid are accepted and whether the custom drag cursor
    ''' is used.
    ''' </summary>
    Public Sub ApplySecurity2025(allowadd As Boolean, allowdelete As Boolean, changeDocumentType As Boolean)
        bbiAdd.Enabled = allowadd
        _changeDocumentType = changeDocumentType
        If allowadd = False Then
            bbiAdd.Visibility = BarItemVisibility.Never
        End If
        bbiDelete.Enabled = allowdelete
        If allowdelete = False Then
            bbiDelete.Visibility = BarItemVisibility.Never
        End If
        If changeDocumentType = False Then
            ' ShowingEditor also cancels this editor while _changeDocumentType is False, so the
            ' column stays locked even if AllowEdit is turned on again elsewhere.
            vwAttachments.Columns("documentType").OptionsColumn.AllowEdit = False
        End If
    End Sub
    ''' <summary>
    ''' Counts the rows the view shows after the Active/Archived filter, not every row in mDetails.
    ''' CType throws OverflowException above 32767 rows.
    ''' </summary>
    Public Function GetDocumentCount() As Int16
        Return CType(vwAttachments.RowCount, Int16)
    End Function
    Private mLocationType As DAL.FileLocations.FileLocationTypes
    ''' <summary>
    ''' Has to run before any load or save: the DAL reads its location, connection string and user
    ''' id from the shared fields set here, and mLocationType picks how files are downloaded, saved
    ''' and deleted.
    ''' </summary>
    Public Sub InitMe(ByVal AttachmentLocation As String, ByVal UserID As Integer, ByVal ConnectionString As String, LocationType As DAL.FileLocations.FileLocationTypes, logFunc As Utils.WriteLogDelegate)
        writeLog = logFunc
        mLocationType = LocationType

        ' These are shared fields on DAL.FileAttachment, so every instance of the control uses the
        ' values from the most recent InitMe call.
        DAL.FileAttachment.g_AttachmentLocation = AttachmentLocation
        DAL.FileAttachment.g_ConnectionString = ConnectionString
        DAL.FileAttachment.g_UserID = UserID
        ' The filter starts on Active, so CustomRowFilter hides archived rows until the user
        ' changes it.
        cboFilter.EditValue = "Active"
        ' If the templates cannot be read, the sign-off column is hidden and also removed from the
        ' customization form, so the user cannot bring it back.
        Try
            Dim tb As DataTable = DAL.FileAttachmentExtended.getTemplates("sign_off_template")
            cboSignOffTemplate.DataSource = tb
            cboSignOffTemplate.DisplayMember = "Name"
            cboSignOffTemplate.ValueMember = "Id"
        Catch ex As Exception
            colSignOffTemplate.Visible = False
            colSignOffTemplate.OptionsColumn.ShowInCustomizationForm = False
        End Try
        ' A failure to read document types is ignored, and the lookup stays without items.
        Try
            Dim tb As DataTable = DAL.FileAttachmentExtended.getDocumentTypes()
            cbodocumentType.DataSource = tb
            cbodocumentType.DisplayMember = "name"
            cbodocumentType.ValueMember = "id"
        Catch ex As Exception

        End Try
        ' Reads SourceType at this point, so the script layout applies only when SourceType was
        ' set before InitMe.
        If SourceType = DAL.SourceType.Script Then
            vwAttachments.Columns("isSignable").Visible = False
            vwAttachments.Columns("isSignable").OptionsColumn.ShowInCustomizationForm = False
            vwAttachments.Columns("SignOffTemplateId").Visible = False
            vwAttachments.Columns("SignOffTemplateId").OptionsColumn.ShowInCustomizationForm = False
            vwAttachments.Columns("AddToInvoice").Visible = False
            vwAttachments.Columns("AddToInvoice").OptionsColumn.ShowInCustomizationForm = False
        End If
        ' Each InitMe call adds this handler to the control's own DragDrop event; fileDropFinish
        ' removes it again after the first drop.
        AddHandler Me.DragDrop, AddressOf Me.fileDropFinish
    End Sub

    Public Property SourceId As Integer
        Get
            Return m_SourceId
        End Get
        Set(value As Integer)
            m_SourceId = value
        End Set
    End Property
    Private mShowPreview As Boolean = True
    Public Property ShowPreview As Boolean
        Get
            Return mShowPreview
        End Get
        Set(value As Boolean)
            mShowPreview = value
        End Set
    End Property

    Public Property SourceType As DAL.SourceType
        Get
            Return m_SourceType
        End Get
        Set(value As DAL.SourceType)
            m_SourceType = value
        End Set
    End Property

    ''' <summary>
    ''' Makes the grid read-only and disables the add, edit, delete and view items.
    ''' </summary>
    Private Sub SetViewOnly()
        vwAttachments.OptionsBehavior.Editable = False
        vwAttachments.OptionsBehavior.ReadOnly = True
        bbiAdd.Enabled = False
        bbiEdit.Enabled = False
        bbiDelete.Enabled = False
        bbiView.Enabled = False

    End Sub
    ''' <summary>
    ''' Turns off Refresh while a load runs, so the user cannot start a second one.
    ''' </summary>
    Private Sub controlMode(ByVal isWorking As Boolean)
        bbiRefresh.Enabled = Not isWorking
    End Sub

    ''' <summary>
    ''' Takes the source id, reads that source's attachments on a thread-pool task, and binds the
    ''' result on the UI thread. finalaction then adjusts the columns once the task has finished.
    ''' </summary>
    Public Sub LoadAttachments(ByVal sourceId As Long)
        Try
            ' A call made while a load is running is dropped, not queued, so a Refresh click
            ' during a load does nothing.
            If m_isInprogress Then Exit Sub

            controlMode(True)
            ' The id is stored before the task starts so that drag-drop, refresh and the add
            ' dialog use it. Assigning a Long to the Integer property throws OverflowException
            ' above Int32.MaxValue, and the outer Catch handles that.
            Me.SourceId = sourceId
            m_isInprogress = True
            vwAttachments.ShowLoadingPanel()
            ' The mode is always 0 here, so finalaction always shows the isArchive column after
            ' this load.
            Dim intMode As Integer = 0
            Task.Factory.StartNew(Sub()
                                      Try

                                          ' Runs off the UI thread, so the result cannot be bound
                                          ' to the grid here directly.
                                          Dim tb = DAL.FileAttachmentExtended.SelectAllAttachmentsByTypeAndID(Me.SourceType, sourceId, intMode)
                                          ' The grid may only be touched on its own thread.
                                          ' BeginInvoke posts the assignment without waiting for
                                          ' the UI thread.
                                          If griAttachments.InvokeRequired Then
                                              griAttachments.BeginInvoke(New Action(Sub()
                                                                                        mDetails = tb
                                                                                        griAttachments.DataSource = mDetails
                                                                                    End Sub))
                                          Else
                                              mDetails = tb
                                              griAttachments.DataSource = mDetails
                                          End If

                                      Catch ex As Exception
                                      Finally
                                          ' Cleared whether the read succeeded or threw.
                                          ' Exceptions from the read are swallowed by the empty
                                          ' Catch, so a failed load leaves mDetails unchanged and
                                          ' reports nothing.
                                          m_isInprogress = False
                                      End Try

                                  End Sub, Threading.CancellationToken.None, TaskCreationOptions.DenyChildAttach, TaskScheduler.Default).ContinueWith(Sub(t)
                                                                                                                                                          ' The continuation runs on a pool thread after the
                                                                                                                                                          ' task ends. Invoke waits for finalaction on the UI
                                                                                                                                                          ' thread, and the data-source assignment that the
                                                                                                                                                          ' task posted earlier is ahead of it in the queue.
                                                                                                                                                          If Me.InvokeRequired Then
                                                                                                                                                              Me.Invoke(CType(Sub() finalaction(intMode), MethodInvoker))
                                                                                                                                                          Else
                                                                                                                                                              finalaction(intMode)
                                                                                                                                                          End If
                                                                                                                                                          ' Re-enables Refresh after every load, successful or
                                                                                                                                                          ' not.
                                                                                                                                                          controlMode(False)
                                                                                                                                                      End Sub)


        Catch ex As Exception
            ' Only failures before the task starts reach this handler, for example the SourceId
            ' overflow. Errors inside the task never come here.
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            controlMode(False)
            vwAttachments.HideLoadingPanel()
            XtraMessageBox.Show("System error loading attachments.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Finishes a load on the UI thread. It hides the loading panel, makes sure the table can hold
    ''' local paths, sets which columns are visible and resizes the columns to their content.
    ''' </summary>
    Private Sub finalaction(intMode As Integer)
        vwAttachments.HideLoadingPanel()
        If mDetails IsNot Nothing Then
            ' Adds FullSourceFile when the loaded table lacks it, because addNewFile, the add
            ' dialog, drag-drop, ViewAttachment, RefreshPreview and Save all read or write that
            ' column.
            If mDetails.Columns.Contains("FullSourceFile") = False Then
                mDetails.Columns.Add("FullSourceFile", GetType(String))
            End If
        End If
        If vwAttachments.Columns("isArchive") IsNot Nothing Then
            If intMode = 0 Then
                vwAttachments.Columns("isArchive").Visible = True
            Else
                vwAttachments.Columns("isArchive").Visible = False
            End If
        End If
        ' Only hides the column. Clearing the property later does not show it again until
        ' something else makes it visible.
        If DisableShowHideFromOperator Then
            vwAttachments.Columns("isViewable").Visible = False
        End If
        vwAttachments.BestFitColumns()

    End Sub

    ''' <summary>
    ''' Returns 0 when no row has focus, and also for a focused pending row, whose id is still 0.
    ''' </summary>
    Public ReadOnly Property SelectedId As Long
        Get
            Dim dr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If dr Is Nothing Then
                Return 0
            End If
            Return dr("FileAttachmentId")
        End Get
    End Property


    ''' <summary>
    ''' Opens the focused row's file. For a stored script row it only raises FileDoubleClicked and
    ''' leaves the handling to the host. Other stored rows are downloaded through Utils.downloadFile
    ''' first, and pending rows open straight from their local FullSourceFile path.
    ''' </summary>
    Private Sub ViewAttachment()
        Try
            Dim dr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If dr Is Nothing Then Exit Sub

            If m_SourceType = DAL.SourceType.Script AndAlso dr("FileAttachmentId") > 0 Then
                RaiseEvent FileDoubleClicked(CType(dr("FileAttachmentId"), Long))
                Exit Sub
            End If

            ' A DBNull or missing SizeInKB counts as 0, and a stored size of 0 triggers the
            ' backfill below.
            Dim sizeinkb As Decimal = 0
            If dr.Table.Columns.Contains("SizeInKB") AndAlso Not DBNull.Value.Equals(dr("SizeInKB")) Then
                sizeinkb = dr("SizeInKB")
            End If
            If dr("FileAttachmentId") > 0 Then

                'get file from the file server
                Dim sSourceFile As String = Utils.downloadFile(dr("sourceId"), dr("Name").ToString(), dr("SourceType"), mLocationType, writeLog)

                ' downloadFile returns either a path or a message. An empty result, one starting
                ' with "Error", or a path with no file behind it counts as a failure, and the
                ' returned text itself is shown to the user.
                If sSourceFile.Length > 0 AndAlso Not sSourceFile.StartsWith("Error") AndAlso File.Exists(sSourceFile) Then
                    ' Fills in a missing size from the downloaded copy, both in the row and in the
                    ' database. If this fails it is only logged, and the file still opens.
                    If sizeinkb = 0 AndAlso dr.Table.Columns.Contains("SizeInKB") Then
                        Try
                            'update missing size  
                            sizeinkb = Utils.SizeInKB(sSourceFile)
                            dr("SizeInKB") = sizeinkb
                            DAL.FileAttachmentExtended.UpdateFileSize(dr("FileAttachmentId"), sizeinkb, DAL.FileAttachment.g_UserID)

                        Catch ex As Exception
                            If writeLog IsNot Nothing Then
                                writeLog(ex)
                            End If
                        End Try
                    End If
                    Process.Start(sSourceFile)
                Else
                    XtraMessageBox.Show(sSourceFile, "View Attachment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                ' A pending row without a local path does nothing on view.
                If Not DBNull.Value.Equals(dr("FullSourceFile")) AndAlso dr("FullSourceFile").ToString().Length > 0 Then
                    'add from file system
                    Dim sourcefile As String = dr("FullSourceFile").ToString()
                    If File.Exists(sourcefile) Then
                        System.Diagnostics.Process.Start(sourcefile)
                    Else
                        XtraMessageBox.Show("The file no longer exists in the specified location!" + vbNewLine + sourcefile, "View Attachment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show("Cannot view this file! " & vbNewLine & "Error: " & ex.ToString(), "View Attachment", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Resets the wait cursor on every exit path, including errors.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every selected row after one confirmation. Each stored row loses its database record
    ''' and its file, while pending rows are only removed from the table.
    ''' </summary>
    Private Sub DeleteAttachment()
        Try
            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            If selectedRows.Count = 0 Then
                Exit Sub
            End If
            ' Only Yes goes ahead; No and Cancel both leave everything as it is. With three rows
            ' selected the prompt reads "delete 3 files?", and with one it reads "delete 1 file?".
            If XtraMessageBox.Show(String.Format("Are you sure want to delete {0} file{1}?", selectedRows.Count, IIf(selectedRows.Count > 1, "s", "")), "Delete Attachment", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                ' Rows are collected first because removing rows from mDetails changes the view's
                ' row handles, so the handles in selectedRows would point at other rows.
                Dim drList As New List(Of DataRow)()
                For Each rowHandle As Integer In selectedRows
                    Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                    If dr IsNot Nothing Then
                        drList.Add(dr)
                    End If
                Next

                For Each dr As DataRow In drList
                    'delete the attachment
                    If dr("FileAttachmentId") > 0 Then
                        Try
                            DAL.FileAttachment.DeleteFileAttachment(dr("FileAttachmentId"))

                            RaiseEvent DocumentDeleted(dr("FileAttachmentId"), dr("Name").ToString())
                            Dim e = Utils.deleteFile(dr("sourceId"), dr("Name").ToString(), dr("SourceType"), mLocationType, writeLog)
                            If e IsNot Nothing AndAlso e.Length > 0 Then
                                XtraMessageBox.Show(e, "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            mDetails.Rows.Remove(dr)
                        Catch ex As Exception
                            XtraMessageBox.Show("DELETE ATTACHMENT ERROR: " & vbNewLine & ex.ToString(), "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        mDetails.Rows.Remove(dr)
                    End If
                Next
                ' Marks the remaining rows unchanged. Save finds pending rows by their id of 0,
                ' not by row state, so they stay pending.
                mDetails.AcceptChanges()

            End If

        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show("DELETE ATTACHMENT ERROR: " & vbNewLine & ex.ToString(), "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a file through AddAttachmentDialog. When the dialog returns OK with an attachment, a
    ''' row built from that attachment is appended, and DocumentAdded is raised with its id and
    ''' name.
    ''' </summary>
    Private Sub bbiAdd_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiAdd.ItemClick
        Using dlg As New AddAttachmentDialog(Me.SourceId, Me.SourceType, mLocationType, writeLog)
            dlg.DisableShowHideFromOperator = Me.DisableShowHideFromOperator
            ' The dialog asks this before it stores anything. Names are matched against every row
            ' loaded in mDetails, archived ones included, whatever the filter shows. mDetails must
            ' have been loaded before Add is used.
            dlg.CheckName = Function(name As String)
                                Dim existRs As DataRow = mDetails.Rows.Cast(Of Object)().Where(Function(column) column("name") = name).FirstOrDefault()
                                If existRs IsNot Nothing Then
                                    XtraMessageBox.Show("File already exists:" & name, "Attachment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                                Return True
                            End Function
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim added As DAL.FileAttachment = dlg.FileAttachment
                ' When the dialog returns OK but no attachment, no row is added and no event is
                ' raised.
                If Not added Is Nothing Then
                    Dim dr As DataRow = mDetails.NewRow()
                    dr("FileAttachmentId") = added.FileAttachmentId
                    dr("SourceType") = added.SourceType
                    dr("SourceId") = added.SourceId
                    dr("Name") = added.Name
                    dr("Description") = added.Description
                    dr("AttachDate") = added.AttachDate
                    dr("isArchive") = added.isArchive
                    'as source file
                    dr("FullSourceFile") = added.FullSourceFile
                    dr("isViewable") = added.isViewable
                    dr("SizeInKB") = added.SizeInKB
                    ' New rows start off the invoice and not signable, whatever the dialog was
                    ' given.
                    dr("AddToInvoice") = False
                    dr("isSignable") = False
                    dr("documentType") = added.documentType
                    mDetails.Rows.Add(dr)
                    RaiseEvent DocumentAdded(added.FileAttachmentId, added.Name)
                End If
            End If
        End Using
    End Sub

    Private Sub bbiDelete_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiDelete.ItemClick
        DeleteAttachment()
    End Sub

    Private Sub bbiView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiView.ItemClick
        ViewAttachment()
    End Sub

    ''' <summary>
    ''' Builds the right-click menu from the selected rows. Each flag is counted in both states, so
    ''' an item appears only when at least one selected row can change. With two archived rows and
    ''' one active row selected, both Archive and Undo Archive are shown. A DBNull flag counts as
    ''' False.
    ''' </summary>
    Private Sub gvAttachments_MouseDown(sender As Object, e As MouseEventArgs) Handles vwAttachments.MouseDown
        Try
            If (e.Button = MouseButtons.Right) Then
                Dim hitInfo As GridHitInfo = vwAttachments.CalcHitInfo(e.Location)
                If hitInfo.InRow Or hitInfo.InRowCell Then
                    ' Group rows have negative handles, so they get no menu.
                    If (hitInfo.RowHandle >= 0) Then
                        Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
                        Dim archive As Integer = 0
                        Dim notArchive As Integer = 0
                        Dim visible As Integer = 0
                        Dim notVisible As Integer = 0
                        Dim addedToInv As Integer = 0
                        Dim notAddedToInv As Integer = 0
                        Dim signable As Integer = 0
                        Dim nonSignable As Integer = 0
                        For Each rowHandle As Integer In selectedRows
                            Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                            If dr IsNot Nothing Then
                                If Not DBNull.Value.Equals(dr("isArchive")) AndAlso CType(dr("isArchive"), Boolean) Then
                                    archive += 1
                                Else
                                    notArchive += 1
                                End If
                                If Not DBNull.Value.Equals(dr("isViewable")) AndAlso CType(dr("isViewable"), Boolean) Then
                                    visible += 1
                                Else
                                    notVisible += 1
                                End If
                                If Not DBNull.Value.Equals(dr("AddToInvoice")) AndAlso CType(dr("AddToInvoice"), Boolean) Then
                                    addedToInv += 1
                                Else
                                    notAddedToInv += 1
                                End If
                                If Not DBNull.Value.Equals(dr("isSignable")) AndAlso CType(dr("isSignable"), Boolean) Then
                                    signable += 1
                                Else
                                    nonSignable += 1
                                End If
                            End If
                        Next
                        If archive > 0 Then
                            cmdUndoArchive.Visibility = BarItemVisibility.Always
                        Else
                            cmdUndoArchive.Visibility = BarItemVisibility.Never
                        End If
                        If notArchive > 0 Then
                            cmdArchive.Visibility = BarItemVisibility.Always
                        Else
                            cmdArchive.Visibility = BarItemVisibility.Never
                        End If
                        ' This is the backing field of the DisableShowHideFromOperator
                        ' auto-property; when it is set, neither show nor hide is offered.
                        If _DisableShowHideFromOperator Then
                            bbiHideDoc.Visibility = BarItemVisibility.Never
                            bbiShowDoc.Visibility = BarItemVisibility.Never
                        Else
                            If visible > 0 Then
                                bbiHideDoc.Visibility = BarItemVisibility.Always
                            Else
                                bbiHideDoc.Visibility = BarItemVisibility.Never
                            End If
                            If notVisible > 0 Then
                                bbiShowDoc.Visibility = BarItemVisibility.Always
                            Else
                                bbiShowDoc.Visibility = BarItemVisibility.Never
                            End If
                        End If
                        If addedToInv > 0 Then
                            cmdRemoveFromInvoice.Visibility = BarItemVisibility.Always
                        Else
                            cmdRemoveFromInvoice.Visibility = BarItemVisibility.Never
                        End If
                        If notAddedToInv > 0 Then
                            cmdAddToInvoice.Visibility = BarItemVisibility.Always
                        Else
                            cmdAddToInvoice.Visibility = BarItemVisibility.Never
                        End If
                        If signable > 0 Then
                            bbiNonSignable.Visibility = BarItemVisibility.Always
                        Else
                            bbiNonSignable.Visibility = BarItemVisibility.Never
                        End If
                        If nonSignable > 0 Then
                            bbiSignable.Visibility = BarItemVisibility.Always
                        Else
                            bbiSignable.Visibility = BarItemVisibility.Never
                        End If
                        ' Only the caption depends on the location type. Both captions call
                        ' ViewAttachment.
                        If mLocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                            cmdDownload.Caption = "Open file ..."
                        Else
                            cmdDownload.Caption = "Download file ..."
                        End If
                        ' Control.MousePosition is in screen coordinates, which is what ShowPopup
                        ' takes here.
                        PopupMenu1.ShowPopup(Control.MousePosition)

                    End If
                End If
            End If
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private RICH_EDIT_TYPES() As String = {".doc", ".docx", ".rtf", ".html"}
    Private SPREAD_SHEET_TYPES() As String = {".xls", ".xlsx", ".txt", ".csv"}
    Private Const THUMBNAILS_SIZE As Integer = 200
    Private IMAGE_TYPES() As String = {".png", ".tif", ".jpg", ".gif", ".bmp", ".jpeg"}
    Private Sub PictureEdit1_MouseWheel(sender As Object, e As MouseEventArgs) Handles pePreview.MouseWheel

    End Sub

    ''' <summary>
    ''' Shows the focused row's file in the preview pane. It returns at once while the pane is
    ''' hidden, so chkShowPreview_CheckedChanged has to call it again when the pane appears. Stored
    ''' rows are downloaded on every call, which runs on each focus, row count, filter or data
    ''' source change. Errors are only logged, and the pane is left empty.
    ''' </summary>
    Private Sub RefreshPreview()
        Try

            If pePreview.Visible = False Then Exit Sub
            ' Cleared first, so a row without an available file shows nothing instead of the
            ' previous row's image.
            pePreview.reset()
            Dim dr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If dr IsNot Nothing Then
                Dim sFile As String = ""
                If dr("FileAttachmentId") > 0 Then
                    sFile = Utils.downloadFile(dr("SourceId"), dr("Name").ToString(), dr("SourceType"), mLocationType, writeLog)
                    If sFile.Length > 0 AndAlso Not sFile.StartsWith("Error") AndAlso File.Exists(sFile) Then
                        Dim extention As String = Path.GetExtension(sFile)
                        showImage(extention, sFile)

                    End If
                Else
                    If Not DBNull.Value.Equals(dr("FullSourceFile")) AndAlso dr("FullSourceFile").ToString().Length > 0 Then
                        'add from file system
                        sFile = dr("FullSourceFile").ToString()
                        If File.Exists(sFile) Then
                            Dim extention As String = Path.GetExtension(sFile)
                            showImage(extention, sFile)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The extension is passed but not used: every file goes to LoadFile as it is.
    ''' </summary>
    Private Sub showImage(extention As String, sourceFile As String)
        pePreview.LoadFile(sourceFile)
    End Sub


    ''' <summary>
    ''' Renders the first page of a printable component to a bitmap. PageRange "1" limits the export
    ''' to that page, and the caller owns the Bitmap that is returned.
    ''' </summary>
    Private Function ExportToImage(component As IBasePrintable) As Bitmap
        Dim link As PrintableComponentLink = New PrintableComponentLink(New PrintingSystem())
        link.Component = component
        link.CreateDocument(True)
        Dim options As ImageExportOptions = New ImageExportOptions()
        options.ExportMode = ImageExportMode.SingleFilePageByPage
        options.PageRange = "1"

        Dim bmp As Bitmap
        Using stream As MemoryStream = New MemoryStream()
            link.ExportToImage(stream, options)
            stream.Position = 0
            ' A copy is kept: a Bitmap read from a stream needs that stream while it is used.
            Using exported As New Bitmap(stream)
                bmp = New Bitmap(exported)
            End Using
        End Using
        Return bmp
    End Function
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Dim zoomSpeedFactor As Double = 0.15F

    ''' <summary>
    ''' Prepares a drag of a stored file out to other programs. This happens only for a left press
    ''' with no modifier keys on a data row, and only when files sit in a shared server folder. The
    ''' file's path is built from the attachment location, the source's document folder and the row
    ''' name, and it is recorded only when that file exists.
    ''' </summary>
    Private Sub griAttachments_MouseDown(sender As Object, e As MouseEventArgs) Handles griAttachments.MouseDown



        Try
            ' Reset on every press, so a press that does not qualify cancels any earlier pending
            ' drag.
            m_HitAttachmentDrag = Nothing
            mDragFileName = ""
            If e.Button = MouseButtons.Left AndAlso mLocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                Dim p As Point = New Point(e.X, e.Y)
                Dim info As GridHitInfo = DirectCast(CType(sender, GridControl).DefaultView, GridView).CalcHitInfo(p)
                ' With Ctrl, Shift or Alt held, no drag starts, so those presses are left to the
                ' grid for multi-selection.
                If (Control.ModifierKeys <> Keys.None) Then
                    Exit Sub
                End If

                If (info.HitTest <> GridHitTest.RowIndicator AndAlso info.InRow) Then

                    Dim dr As DataRow = vwAttachments.GetDataRow(info.RowHandle)
                    If Not (dr Is Nothing) Then
                        ' getDocFolder returns a collection, and only its first entry is used as
                        ' the subfolder.
                        Dim sub_dir = DAL.FileAttachmentExtended.getDocFolder(m_SourceType, DAL.FileAttachment.g_ClientId, SourceId, True)(0)
                        ' After the root and subfolder are combined, doubled backslashes are
                        ' collapsed to single ones, and then the file name is appended.
                        Dim sourceFile As String = System.IO.Path.Combine(System.IO.Path.Combine(DAL.FileAttachment.g_AttachmentLocation, sub_dir).Replace("\\", "\"), dr("Name").ToString())
                        If File.Exists(sourceFile) Then
                            mDragFileName = sourceFile

                            ' Created on the first qualifying press; MouseUp drops it, so the next
                            ' press creates a new one.
                            If imageHelper Is Nothing Then imageHelper = New DragImageHelper(vwAttachments)
                            m_HitAttachmentDrag = info

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private m_HitAttachmentDrag As GridHitInfo = Nothing
    Private imageHelper As DragImageHelper
    ''' <summary>
    ''' Starts the drag once the pointer leaves the system drag rectangle centred on the press
    ''' point. With a 4x4 DragSize and a press at (100,50), the rectangle spans from (98,48) to
    ''' (102,52), so moving to (103,50) starts the drag.
    ''' </summary>
    Private Sub griAttachments_MouseMove(sender As Object, e As MouseEventArgs) Handles griAttachments.MouseMove


        If (e.Button = MouseButtons.Left AndAlso Not m_HitAttachmentDrag Is Nothing) Then
            Try
                Dim dragSize As System.Drawing.Size = System.Windows.Forms.SystemInformation.DragSize
                Dim dragRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(New System.Drawing.Point((m_HitAttachmentDrag.HitPoint.X - (dragSize.Width \ 2)), (m_HitAttachmentDrag.HitPoint.Y - (dragSize.Height \ 2))), dragSize)
                Dim mainView As GridView = TryCast(TryCast(sender, GridControl).DefaultView, GridView)
                If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                    ' The row image is stored so that GiveFeedback can show it as the cursor
                    ' during the drag.
                    _dragRowCursor = imageHelper.GetDragCursor(m_HitAttachmentDrag.RowHandle, e.Location)
                    Dim dr As DataRow = mainView.GetDataRow(m_HitAttachmentDrag.RowHandle)

                    Dim fileAtt As New List(Of String)

                    fileAtt.Add(mDragFileName)

                    ' Offers a FileDrop holding the single path recorded on MouseDown, with Copy
                    ' as the only allowed effect. DoDragDrop does not return until the drop ends.
                    DoDragDrop(New DataObject(DataFormats.FileDrop, fileAtt.ToArray()), DragDropEffects.Copy)
                    ' Marked handled so the grid does not also treat the move as a selection drag.
                    DXMouseEventArgs.GetMouseArgs(e).Handled = True
                End If
            Catch ex As Exception
                XtraMessageBox.Show(ex.Message)
            End Try

        End If
    End Sub
    Private _dragRowCursor As Cursor
    ''' <summary>
    ''' Ends any pending drag state on release, whether or not a drag started.
    ''' </summary>
    Private Sub griAttachments_MouseUp(sender As Object, e As MouseEventArgs) Handles griAttachments.MouseUp
        m_HitAttachmentDrag = Nothing
        imageHelper = Nothing
        Cursor.Current = System.Windows.Forms.Cursors.[Default]

    End Sub

    ''' <summary>
    ''' The custom cursor is used only for a drag started in this grid, and only while adding is
    ''' enabled. Otherwise the default drag cursors stay.
    ''' </summary>
    Private Sub griAttachments_GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs) Handles griAttachments.GiveFeedback
        If bbiAdd.Enabled Then
            If (Not m_HitAttachmentDrag Is Nothing) Then
                'USES CUSTOM CURSOR FOR DRAGGING
                e.UseDefaultCursors = False
                Cursor.Current = _dragRowCursor


            End If
        End If
    End Sub
    Private mDragFileName As String = ""

    ''' <summary>
    ''' Handles the control's own DragDrop event. It resets the cursor and the drag state, then
    ''' unhooks itself, so it runs at most once for each InitMe call.
    ''' </summary>
    Private Sub fileDropFinish(ByVal sender As Object, ByVal e As DragEventArgs)
        Cursor.Current = System.Windows.Forms.Cursors.[Default]
        m_HitAttachmentDrag = Nothing
        RemoveHandler Me.DragDrop, AddressOf Me.fileDropFinish
    End Sub
    ''' <summary>
    ''' Keeps the splitter at 70% of the width, so a control 1000 pixels wide puts it at 700.
    ''' </summary>
    Private Sub ctrFileAttachment_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        SplitterControl1.SplitPosition = CInt((Me.Width * 0.7))
    End Sub

    Private Sub chkShowPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowPreview.CheckedChanged
        ' Splitter and preview are shown together. The preview is filled at once because
        ' RefreshPreview skips its work while hidden.
        SplitterControl1.Visible = chkShowPreview.Checked
        pePreview.Visible = chkShowPreview.Checked
        If pePreview.Visible Then
            RefreshPreview()
        End If
    End Sub

    ''' <summary>
    ''' RefreshData runs CustomRowFilter again with the new filter value.
    ''' </summary>
    Private Sub cboFilter_EditValueChanged(sender As Object, e As EventArgs) Handles cboFilter.EditValueChanged
        vwAttachments.RefreshData()
    End Sub

    Public Event FileDoubleClicked(FileAttachmentId As Long)

    ''' <summary>
    ''' Archives the selected rows that are not yet archived. Stored rows are updated in the
    ''' database first, while pending rows only change in memory. RefreshData then lets the Active
    ''' filter hide them at once.
    ''' </summary>
    Private Sub cmdArchive_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdArchive.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then
                    ' A DBNull flag counts as not archived, so such rows are archived too.
                    If CType(If(DBNull.Value.Equals(dr("isArchive")), False, dr("isArchive")), Boolean) = False Then
                        'archive documents
                        If dr("FileAttachmentId") > 0 Then
                            DAL.FileAttachmentExtended.archiveFile(dr("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                        End If
                        dr("isArchive") = True
                    End If
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Un-archives the selected rows, updating stored ones in the database.
    ''' </summary>
    Private Sub cmdUndoArchive_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdUndoArchive.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then
                    ' Picks rows whose flag is True or DBNull. True becomes False through Not,
                    ' DBNull maps straight to False, and a False flag becomes True, so that row is
                    ' skipped.
                    If CType(If(DBNull.Value.Equals(dr("isArchive")), False, Not dr("isArchive")), Boolean) = False Then
                        If dr("FileAttachmentId") > 0 Then
                            DAL.FileAttachmentExtended.archiveFile(dr("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                        End If
                        dr("isArchive") = False
                    End If
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike archiving, this writes every selected row, whatever its current flag.
    ''' </summary>
    Private Sub bbiShowDoc_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiShowDoc.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateViewable(dr("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                    End If
                    dr("isViewable") = True

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the selected rows from operators. Each stored row is updated in the database, and
    ''' every row's flag is set to False.
    ''' </summary>
    Private Sub bbiHideDoc_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiHideDoc.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateViewable(dr("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    dr("isViewable") = False

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SplitterControl1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitterControl1.SplitterMoved

    End Sub

    ''' <summary>
    ''' Accepts files dropped onto the grid while adding is allowed and the table is loaded. When
    ''' the source already has an id, or is a script, each file is stored at once: the record is
    ''' created first, then the file is copied, then the row is added. Otherwise each file becomes a
    ''' pending row for Save. Duplicate names are skipped and reported together at the end.
    ''' </summary>
    Private Sub gcAttachments_DragDrop(sender As Object, e As DragEventArgs) Handles griAttachments.DragDrop
        If bbiAdd.Enabled Then
            If Not mDetails Is Nothing Then
                If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
                    Try
                        Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
                        Dim fileAttachmentId As Int32 = 0
                        Dim skipFiles As List(Of String) = New List(Of String)
                        For Each fileName As String In files
                            Dim newFileName As String = Utils.ReturnRawFileName(fileName)
                            fileAttachmentId = 0
                            ' Script sources take only .sql files, compared in lower case, so
                            ' "Setup.SQL" is accepted. Other files are skipped without any
                            ' message.
                            If m_SourceType <> DAL.SourceType.Script OrElse newFileName.ToLower.EndsWith(".sql") Then

                                Dim shortfilename = System.IO.Path.GetFileName(newFileName)
                                ' Duplicates are matched on the file name alone against every
                                ' loaded row, archived rows included.
                                Dim existAttachment As DataRow = mDetails.Rows.Cast(Of Object)().Where(Function(column) column("name") = shortfilename).FirstOrDefault()
                                If existAttachment IsNot Nothing Then
                                    skipFiles.Add(shortfilename)
                                    Continue For
                                End If
                                ' An exception from the size check goes to the outer Catch and
                                ' stops the rest of the drop. Files already handled keep their
                                ' records and rows.
                                Utils.ValidateFileSize(fileName)
                                Dim sizeInKb = Utils.SizeInKB(fileName)
                                ' Or evaluates both sides. A script source is stored at once even
                                ' when SourceId is 0.
                                If SourceId > 0 Or m_SourceType = Attachment.DAL.SourceType.Script Then
                                    'attach to file server
                                    Try
                                        Dim documentType As DAL.DocumentType = DAL.DocumentType.NA
                                        If SourceType = Attachment.DAL.SourceType.Script Then
                                            documentType = Attachment.DAL.DocumentType.Script
                                        End If
                                        ' An id of 0 asks for a new record. Dropped files start
                                        ' viewable, off the invoice and not signable.
                                        fileAttachmentId = DAL.FileAttachment.save_FileAttachment(fileAttachmentId, SourceType, SourceId, newFileName, "", DAL.FileAttachment.g_UserID, True, documentType, False, False, sizeInKb)
                                        ' Any id of 0 or below is treated as a failure, and the
                                        ' loop moves to the next file.
                                        If fileAttachmentId > 0 Then
                                        Else
                                            XtraMessageBox.Show("File could not be attached.", "File Attachment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                            Continue For
                                        End If
                                        ' The copy happens after the record exists. If the copy
                                        ' throws, the Catch below deletes that record before any
                                        ' row has been added.
                                        Utils.SaveToFileSystem(fileName, newFileName, SourceId, SourceType, mLocationType, writeLog)
                                        Dim dr As DataRow = mDetails.NewRow()
                                        dr("FileAttachmentId") = fileAttachmentId
                                        dr("SourceType") = SourceType
                                        dr("SourceId") = SourceId
                                        dr("Name") = shortfilename
                                        ' The description is the full short name, such as
                                        ' "report.pdf", while addNewFile uses only "report".
                                        dr("Description") = dr("Name")
                                        dr("AttachDate") = DateTime.Now
                                        dr("isArchive") = False

                                        dr("AddToInvoice") = False
                                        dr("isSignable") = False
                                        dr("FullSourceFile") = fileName
                                        dr("isViewable") = True
                                        dr("documentType") = documentType
                                        mDetails.Rows.Add(dr)
                                        RaiseEvent DocumentAdded(fileAttachmentId, dr("Name"))
                                    Catch ex As Exception
                                        If writeLog IsNot Nothing Then
                                            writeLog(ex)
                                        End If
                                        ' Removes a record created before the failure, so the
                                        ' database gets no entry without a file.
                                        If fileAttachmentId > 0 Then
                                            DAL.FileAttachment.DeleteFileAttachment(fileAttachmentId)
                                        End If
                                        XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                Else
                                    addNewFile(fileName)

                                End If
                            End If
                        Next
                        If skipFiles.Count > 0 Then
                            XtraMessageBox.Show("Files exist cannot be added:" & vbNewLine & String.Join(",", skipFiles.ToArray()), "File Exists", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                        skipFiles.Clear()
                        skipFiles = Nothing
                    Catch ex As Exception
                        If writeLog IsNot Nothing Then
                            writeLog(ex)
                        End If
                        ' The dialog title is chosen by matching the text of the size-check
                        ' exception.
                        If ex.Message.IndexOf("File exceeds") >= 0 Then
                            XtraMessageBox.Show(ex.Message, "Not Support File Size", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                    End Try
                Else
                    ' Any other kind of drop clears the pending outgoing drag.
                    m_HitAttachmentDrag = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a pending row with id 0 that points at a local file. AddToInvoice and isSignable are
    ''' not set here, so they keep the column default, and Save reads DBNull as False.
    ''' </summary>
    Private Sub addNewFile(fileName As String)
        Dim documentType As DAL.DocumentType = DAL.DocumentType.NA
        If SourceType = Attachment.DAL.SourceType.Script Then
            documentType = Attachment.DAL.DocumentType.Script
        End If
        Dim dr As DataRow = mDetails.NewRow()
        dr("FileAttachmentId") = 0
        dr("SourceType") = SourceType
        dr("SourceId") = SourceId
        dr("Name") = Path.GetFileName(fileName)
        dr("Description") = Path.GetFileNameWithoutExtension(fileName)
        dr("AttachDate") = DateTime.Now
        dr("isArchive") = False
        'as source file
        dr("FullSourceFile") = fileName
        dr("isViewable") = True
        dr("documentType") = documentType
        mDetails.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' Stores every pending row under the given source id. Each row gets a record first, then its
    ''' sign-off template if one applies, then a copy of its file. It returns True only when no row
    ''' failed; with three pending rows and one file missing, the other two are saved and the result
    ''' is False. A row with an empty path is skipped and not counted as an error.
    ''' </summary>
    Public Function Save(ByVal SourceID As Long) As Boolean
        Try
            ' Selects on current values, so the AcceptChanges calls made elsewhere do not hide
            ' pending rows.
            Dim fileAttachments As DataRow() = mDetails.Select("FileAttachmentId=0")
            Dim fileAttachmentId As Int32 = 0
            Dim fileName As String = ""
            Dim errorCount As Integer = 0
            For Each dr As DataRow In fileAttachments
                Try
                    fileAttachmentId = 0
                    If Not DBNull.Value.Equals(dr("FullSourceFile")) AndAlso dr("FullSourceFile").ToString().Length > 0 Then
                        If File.Exists(dr("FullSourceFile")) Then
                            fileName = Path.GetFileName(dr("FullSourceFile"))
                            Try
                                Dim isSignable As Boolean = False
                                ' DBNull counts as False for all three flags.
                                Dim isViewable As Boolean = False
                                Dim addToInvoice As Boolean = False
                                If Not DBNull.Value.Equals(dr("AddToInvoice")) Then addToInvoice = dr("AddToInvoice")
                                If Not DBNull.Value.Equals(dr("isSignable")) Then isSignable = dr("isSignable")
                                If Not DBNull.Value.Equals(dr("isViewable")) Then isViewable = dr("isViewable")
                                Dim documentType As DAL.DocumentType = DAL.DocumentType.NA
                                If Not DBNull.Value.Equals(dr("documentType")) Then documentType = dr("documentType")
                                Dim newFileName As String = dr("FullSourceFile").ToString()
                                Dim sSize As Decimal = Utils.SizeInKB(newFileName)
                                ' Appending "" turns a DBNull description into an empty string.
                                fileAttachmentId = DAL.FileAttachment.save_FileAttachment(fileAttachmentId, m_SourceType, SourceID, fileName, dr("Description") & "", DAL.FileAttachment.g_UserID, isViewable, documentType, addToInvoice, isSignable, sSize)
                                If fileAttachmentId > 0 Then
                                    ' Once the row holds the new id, a later Save no longer treats
                                    ' it as pending.
                                    dr("FileAttachmentId") = fileAttachmentId
                                    dr("SourceId") = SourceID
                                    dr.AcceptChanges()
                                    ' The template is sent only when the row is signable and its
                                    ' template id is above 0.
                                    If Not DBNull.Value.Equals(dr("isSignable")) AndAlso CType(If(DBNull.Value.Equals(dr("isSignable")), False, dr("isSignable")), Boolean) = True AndAlso Not DBNull.Value.Equals(dr("SignOffTemplateId")) AndAlso dr("SignOffTemplateId") > 0 Then
                                        DAL.FileAttachmentExtended.changeSignOffTemplate(fileAttachmentId, dr("SignOffTemplateId"), DAL.FileAttachment.g_UserID)
                                    End If
                                    ' The file is copied after the record exists. If the copy
                                    ' throws, the Catch below deletes the record and sets the row
                                    ' back to 0, so a later Save retries it.
                                    Utils.SaveToFileSystem(newFileName, fileName, SourceID, m_SourceType, mLocationType, writeLog)

                                Else
                                    errorCount += 1
                                    XtraMessageBox.Show("Cannot save file: " & vbNewLine & newFileName, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Catch ex As Exception
                                errorCount += 1
                                If fileAttachmentId > 0 Then
                                    dr("FileAttachmentId") = 0
                                    'delete attach risk
                                    DAL.FileAttachment.DeleteFileAttachment(fileAttachmentId)
                                End If
                                XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        Else
                            errorCount += 1
                            XtraMessageBox.Show("File not found: " & vbNewLine & dr("FullSourceFile").ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                Catch ex As Exception
                    If writeLog IsNot Nothing Then
                        writeLog(ex)
                    End If
                    XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Next
            ' With no pending rows, errorCount stays 0 and Save returns True.
            Return errorCount <= 0
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Reached only through the outer Catch, for example when mDetails is still Nothing and
        ' Select throws.
        Return False
    End Function

    Private Sub gcAttachments_DragEnter(sender As Object, e As DragEventArgs) Handles griAttachments.DragEnter
        If bbiAdd.Enabled AndAlso e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            ' Only file drops are accepted, and only while adding is allowed. Copy, so the source
            ' keeps the files that pending rows are still read from.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' The data-source, row-count, focus and filter handlers all refresh the preview, so each of
    ''' these changes may download the focused file again.
    ''' </summary>
    Private Sub gvAttachments_DataSourceChanged(sender As Object, e As EventArgs) Handles vwAttachments.DataSourceChanged
        RefreshPreview()
    End Sub

    Private Sub vwAttachments_RowCountChanged(sender As Object, e As EventArgs) Handles vwAttachments.RowCountChanged
        RefreshPreview()
    End Sub

    Private Sub gvAttachments_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles vwAttachments.FocusedRowChanged
        RefreshPreview()
    End Sub

    Private Sub gvAttachments_ColumnFilterChanged(sender As Object, e As EventArgs) Handles vwAttachments.ColumnFilterChanged
        RefreshPreview()
    End Sub

    ''' <summary>
    ''' The event carries no location, so the cursor position is turned into grid coordinates. A
    ''' double-click on the empty area below the rows also opens the focused row.
    ''' </summary>
    Private Sub gvAttachments_DoubleClick(sender As Object, e As EventArgs) Handles vwAttachments.DoubleClick
        Dim pt As Point = vwAttachments.GridControl.PointToClient(Cursor.Position)
        Dim info As GridHitInfo = vwAttachments.CalcHitInfo(pt)
        If Not (info Is Nothing) Then
            If (info.HitTest = GridHitTest.RowCell Or info.HitTest = GridHitTest.EmptyRow) AndAlso (Not vwAttachments.IsGroupRow(info.RowHandle)) Then
                ViewAttachment()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Active shows only rows with isArchive False, and Archived shows only rows with True. For any
    ''' other filter value, e.Handled stays False and the grid applies its normal filtering.
    ''' </summary>
    Private Sub vwAttachments_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles vwAttachments.CustomRowFilter
        Dim isArchive As Boolean = CBool(vwAttachments.GetListSourceRowCellValue(e.ListSourceRow, "isArchive"))
        If cboFilter.EditValue = "Active" Then
            e.Visible = Not isArchive
            e.Handled = True
        ElseIf cboFilter.EditValue = "Archived" Then
            e.Visible = isArchive
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the current source; the call is ignored while a load is already running.
    ''' </summary>
    Private Sub bbiRefresh_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiRefresh.ItemClick
        LoadAttachments(SourceId)
    End Sub

    ''' <summary>
    ''' Edits the description of the first selected row only: the loop exits after one row.
    ''' Cancelling the input box returns Nothing and leaves the row and the database as they were.
    ''' </summary>
    Private Sub bbiChangeDes_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiChangeDes.ItemClick

        Try
            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr Is Nothing Then Exit Sub


                Dim sDes As String = ""
                If Not DBNull.Value.Equals(dr("Description")) Then
                    sDes = dr("Description").ToString()
                End If
                Dim des As String = sDes
                Dim setting As New XtraInputBoxArgs
                setting.Caption = "File Description"
                setting.Prompt = "Please enter the file description"
                setting.DefaultButtonIndex = 0
                Dim memo As New MemoEdit()
                ' The editor takes at most 500 characters.
                memo.Properties.MaxLength = 500
                setting.DefaultResponse = sDes
                setting.Editor = memo
                des = XtraInputBox.Show(setting)
                If des Is Nothing Then Exit Sub


                ' The database is updated before the row, so when the update throws, the row keeps
                ' its old description.
                DAL.FileAttachmentExtended.updateDescription(dr("FileAttachmentId"), des, DAL.FileAttachment.g_UserID)
                dr("Description") = des
                mDetails.AcceptChanges()
                Exit For
            Next
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Download and open both go through ViewAttachment. Only the menu caption differs.
    ''' </summary>
    Private Sub cmdDownload_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdDownload.ItemClick
        ViewAttachment()
    End Sub

    ''' <summary>
    ''' Puts the selected rows' files on the clipboard as a file list that can be pasted in other
    ''' programs. Stored rows are downloaded first, and pending rows use their local path. Rows
    ''' whose file cannot be found are left out without any message.
    ''' </summary>
    Private Sub cmdcopyFiles_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdcopyFile2Clipboard.ItemClick
        Try


            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            Dim filePaths As New List(Of String)
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If Not dr Is Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        'get file from the file server
                        Dim sSourceFile As String = Utils.downloadFile(dr("SourceId"), dr("Name").ToString(), dr("SourceType"), mLocationType, writeLog)

                        If sSourceFile.Length > 0 AndAlso Not sSourceFile.StartsWith("Error") AndAlso File.Exists(sSourceFile) Then
                            'file.StartsWith("Error") could not copy to local disk
                            filePaths.Add(sSourceFile)
                        End If
                    Else
                        If Not DBNull.Value.Equals(dr("FullSourceFile")) AndAlso dr("FullSourceFile").ToString().Length > 0 Then
                            'add from file system
                            Dim sSourceFile As String = dr("FullSourceFile").ToString()
                            If File.Exists(sSourceFile) Then
                                filePaths.Add(sSourceFile)
                            End If
                        End If
                    End If
                End If
            Next
            If filePaths.Count > 0 Then
                ' These four bytes are placed in the "Preferred DropEffect" format beside the path
                ' list, for programs that read that format when files are pasted.
                Dim dropEffect As Byte() = New Byte(3) {5, 0, 0, 0}

                Dim dropEffectStream As Stream = New MemoryStream(4)
                dropEffectStream.Write(dropEffect, 0, dropEffect.Length)

                Dim data As System.Windows.Forms.DataObject = New System.Windows.Forms.DataObject()
                data.SetData("FileDrop", True, filePaths.ToArray())
                data.SetData("Preferred DropEffect", dropEffectStream)
                System.Windows.Forms.Clipboard.Clear()
                ' Passing True keeps the data on the clipboard after this application exits.
                System.Windows.Forms.Clipboard.SetDataObject(data, True)
                ' The count covers only the files that were found, so three selected rows with one
                ' file missing report 2 files.
                XtraMessageBox.Show($"{filePaths.Count} files are copied to the clipboard. You can now paste them into another app", "Copy Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                XtraMessageBox.Show("No file was copied because they do not exist", "Files", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the selected rows on the invoice. Each stored row is updated in the database, and every
    ''' row's flag is set to True.
    ''' </summary>
    Private Sub cmdAddToInvoice_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdAddToInvoice.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then

                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateAddToInvoice(dr("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                    End If
                    dr("AddToInvoice") = True

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the selected rows off the invoice. Each stored row is updated in the database, and
    ''' every row's flag is set to False.
    ''' </summary>
    Private Sub cmdRemoveFromInvoice_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdRemoveFromInvoice.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If dr IsNot Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateAddToInvoice(dr("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    dr("AddToInvoice") = False

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the selected rows as signable. Each stored row is updated in the database, and every
    ''' row's flag is set to True.
    ''' </summary>
    Private Sub bbiSignable_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiSignable.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If Not dr Is Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateSignable(dr("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                    End If
                    dr("isSignable") = True

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the selected rows as not signable. Unlike unchecking the cell, this leaves any
    ''' sign-off template in place.
    ''' </summary>
    Private Sub bbiNonSignable_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiNonSignable.ItemClick
        Try

            Dim selectedRows As Integer() = vwAttachments.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                Dim dr As DataRow = vwAttachments.GetDataRow(rowHandle)
                If Not dr Is Nothing Then
                    If dr("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateSignable(dr("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    dr("isSignable") = False

                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Posts the check editor's value at once, so CellValueChanged runs without the user leaving
    ''' the cell.
    ''' </summary>
    Private Sub chkCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheck.CheckedChanged
        vwAttachments.PostEditor()
    End Sub


    ''' <summary>
    ''' Writes a cell edit to the database right away, choosing the DAL call by the focused column's
    ''' field name. DBNull values count as False or 0. The row comes from the focused row handle,
    ''' not from the event arguments.
    ''' </summary>
    Private Sub vwAttachments_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles vwAttachments.CellValueChanged
        If Not vwAttachments.FocusedColumn Is Nothing Then
            Dim dr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If dr IsNot Nothing Then
                Dim isChecked As Boolean = False
                Select Case vwAttachments.FocusedColumn.FieldName
                    Case "isSignable"
                        If Not DBNull.Value.Equals(dr("isSignable")) Then isChecked = dr("isSignable")
                        'update
                        DAL.FileAttachmentExtended.updateSignable(dr("FileAttachmentId"), isChecked, DAL.FileAttachment.g_UserID)
                        ' When the table has a SignOffTemplateId column, unchecking signable also
                        ' clears the template, with 0 in the database and DBNull in the row.
                        If isChecked = False AndAlso dr.Table.Columns.Contains("SignOffTemplateId") Then

                            DAL.FileAttachmentExtended.changeSignOffTemplate(dr("FileAttachmentId"), 0, DAL.FileAttachment.g_UserID)
                            dr("SignOffTemplateId") = DBNull.Value
                        End If
                    Case "AddToInvoice"

                        If Not DBNull.Value.Equals(dr("AddToInvoice")) Then isChecked = dr("AddToInvoice")
                        DAL.FileAttachmentExtended.updateAddToInvoice(dr("FileAttachmentId"), isChecked, DAL.FileAttachment.g_UserID)
                    Case "isViewable"

                        If Not DBNull.Value.Equals(dr("isViewable")) Then isChecked = dr("isViewable")
                        DAL.FileAttachmentExtended.updateViewable(dr("FileAttachmentId"), isChecked, DAL.FileAttachment.g_UserID)
                    Case "SignOffTemplateId"
                        If dr.Table.Columns.Contains("SignOffTemplateId") Then
                            Dim templateId As Long = 0
                            If Not DBNull.Value.Equals(dr("SignOffTemplateId")) Then templateId = dr("SignOffTemplateId")


                            ' A template on a row that is not signable is sent as 0, while the row
                            ' itself keeps the chosen value. A row with isSignable False and
                            ' template 7 stores 0.
                            If DBNull.Value.Equals(dr("isSignable")) OrElse dr("isSignable") = False Then
                                templateId = 0
                            End If
                            DAL.FileAttachmentExtended.changeSignOffTemplate(dr("FileAttachmentId"), templateId, DAL.FileAttachment.g_UserID)

                        End If
                    Case "isArchive"
                        If Not DBNull.Value.Equals(dr("isArchive")) Then isChecked = dr("isArchive")
                        DAL.FileAttachmentExtended.archiveFile(dr("FileAttachmentId"), isChecked, DAL.FileAttachment.g_UserID)
                        ' Refreshes the view so the Active/Archived filter takes the changed flag
                        ' into account at once.
                        vwAttachments.RefreshData()
                    Case "documentType"
                        If dr.Table.Columns.Contains("documentType") Then
                            Dim documentType As Long = 0
                            If Not DBNull.Value.Equals(dr("documentType")) Then documentType = dr("documentType")


                            DAL.FileAttachmentExtended.changeDocuementType(dr("FileAttachmentId"), documentType, DAL.FileAttachment.g_UserID)

                        End If
                End Select
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stops editing before it starts. The template cell is locked on rows that are not signable,
    ''' including DBNull ones, and the documentType cell is locked unless ApplySecurity2025 allowed
    ''' changes.
    ''' </summary>
    Private Sub vwAttachments_ShowingEditor(sender As Object, e As ComponentModel.CancelEventArgs) Handles vwAttachments.ShowingEditor
        If Not vwAttachments.FocusedColumn Is Nothing Then
            If vwAttachments.FocusedColumn.FieldName = "SignOffTemplateId" Then
                Dim dr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
                If dr IsNot Nothing AndAlso (DBNull.Value.Equals(dr("isSignable")) OrElse dr("isSignable") = False) Then

                    e.Cancel = True
                End If

            ElseIf vwAttachments.FocusedColumn.FieldName = "documentType" Then
                If _changeDocumentType = False Then
                    e.Cancel = True
                End If

            End If
        End If
    End Sub
End Class
