' Filters, lists and manages file attachments in a grid. On show, the filter combos are filled
' from lookup lists. LoadFiles reads only the filters whose layout items are visible, runs the
' search on a worker thread and hands the result to finalaction, which binds it to the grid. The
' view, preview, delete, archive and visibility actions work on the focused or selected rows. A
' row with a positive FileAttachmentId is a stored record, so its file goes through Utils and its
' state through the DAL. Any other row points to a local path in FullSourceFile and only changes
' in memory.
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.Utils
Imports _dorvirio.Attachment.DAL
Imports DevExpress.XtraSpreadsheet
Imports System.Threading
Imports DevExpress.Utils.Menu
Partial Public Class frmFileExplorer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Fills the status, source and portfolio combos from FileExpoler_List, each with its own list
    ''' name, then clears the filters and syncs the preview layout. mIsLoading is reset after the
    ''' Try block, so it goes back to False even when a lookup call throws.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        mIsLoading = True
        Try
            Dim dt As DataTable = DAL.FileAttachmentExtended.FileExpoler_List("status", "")


            cboStatus.Properties.DataSource = dt
            cboStatus.Properties.ValueMember = "id"
            cboStatus.Properties.DisplayMember = "name"
            ' -1 is also the default that LoadFiles uses for sourceID and portfolioId when nothing
            ' is picked.
            cboStatus.EditValue = -1

            Dim dtSource As DataTable = DAL.FileAttachmentExtended.FileExpoler_List("source", "")


            cboSource.Properties.DataSource = dtSource
            cboSource.Properties.ValueMember = "id"
            cboSource.Properties.DisplayMember = "name"
            cboSource.EditValue = -1


            Dim dtPorfolio As DataTable = DAL.FileAttachmentExtended.FileExpoler_List("porfolio_source", "")


            cboPorfolio.Properties.DataSource = dtPorfolio
            cboPorfolio.Properties.ValueMember = "id"
            cboPorfolio.Properties.DisplayMember = "name"
            cboPorfolio.EditValue = -1

            ' Runs the Clear button's Click handler as if the user clicked it, after all three
            ' lookups are bound.
            cmdClear.PerformClick()

            ' The handler is called directly so that the splitter and preview items match the
            ' checkbox's starting state. The handler reads only chkShowPreview, so the Nothing
            ' argument is harmless.
            chkShowPreview_CheckedChanged(chkShowPreview, Nothing)


        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        mIsLoading = False

    End Sub

    ''' <summary>
    ''' Gathers the search filters and starts the search. Each optional filter is read only when its
    ''' layout item is visible; otherwise it keeps its default of -1, 0, Nothing or an empty string.
    ''' m_isInprogress is set here and cleared only in finalaction, so a second call while a search
    ''' runs returns at once.
    ''' </summary>
    Public Sub LoadFiles()

        Try

            ' Blocks a second search while one is still pending, so two background tasks never
            ' replace mDetails at the same time.
            If m_isInprogress Then Return
            controlMode(True)
            m_isInprogress = True
            vwAttachments.ShowLoadingPanel()

            Dim sourceID As Integer = -1
            If cboSource.EditValue IsNot Nothing Then
                sourceID = CInt(cboSource.EditValue)
            End If

            ' Status defaults to 0, unlike source and portfolio, which default to -1.
            Dim statusid As Integer = 0
            If cboStatus.EditValue IsNot Nothing Then
                statusid = CInt(cboStatus.EditValue)
            End If
            Dim DateFrom As Date? = Nothing
            ' Example: if loFrom is hidden, DateFrom stays Nothing even though dtFrom still holds
            ' a date from earlier.
            If loFrom.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                If dtFrom.EditValue IsNot Nothing Then
                    DateFrom = CType(dtFrom.EditValue, Date?)
                End If
            End If

            Dim DateTo As Date? = Nothing
            If loTo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                If dtTo.EditValue IsNot Nothing Then
                    DateTo = CType(dtTo.EditValue, Date?)
                End If
            End If

            Dim strRef As String = ""
            If loRef.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                strRef = txtRef.Text.Trim
            End If
            Dim portfolioId As Integer = -1
            If loPortfolio.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                If cboPorfolio.EditValue IsNot Nothing Then
                    portfolioId = CInt(cboPorfolio.EditValue)
                End If

            End If

            Dim strSuppliers As String = ""
            If loSupplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                ' The supplier, asset, operator and customer filters are passed to the search as
                ' the strings getSelectedIds builds from each selection grid.
                strSuppliers = getSelectedIds(griSupplier)
            End If

            Dim strAssets As String = ""
            If loAsset.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                strAssets = getSelectedIds(griAsset)
            End If

            Dim strOperators As String = ""
            If loOperator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                strOperators = getSelectedIds(griOperator)
            End If

            Dim strCustomer As String = ""
            If loCustomer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                strCustomer = getSelectedIds(griCustomer)
            End If


            ' The search runs on the thread pool, and finalaction runs on the form's thread as its
            ' continuation whether the search succeeded or threw.
            Task.Factory.StartNew(Sub()

                                      ' A new FileDetails table is made for each search, and the
                                      ' rows from FileExpoler_Search are merged into it. If the
                                      ' search throws, mDetails is left as this empty table, and
                                      ' finalaction binds it.
                                      mDetails = New FileAttachment.FileDetails()
                                      mDetails.Merge(DAL.FileAttachmentExtended.FileExpoler_Search(sourceID, statusid, DateFrom, DateTo, strRef, portfolioId, strSuppliers, strOperators, strCustomer, strAssets))


                                  End Sub, CancellationToken.None, TaskCreationOptions.DenyChildAttach, TaskScheduler.Default).ContinueWith(Sub() Me.Invoke(CType(Sub() finalaction(0), MethodInvoker)))

        Catch ex As Exception


            ' Reached only when reading the filters or starting the task throws; an exception
            ' inside the task goes to the continuation instead.
            If writeLog IsNot Nothing Then writeLog(ex)
            controlMode(False)
            vwAttachments.HideLoadingPanel()

            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading attachments.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Runs on the form's thread once the search finishes. It hides the loading panel, makes sure
    ''' the FullSourceFile column exists, binds mDetails to the grid, clears m_isInprogress,
    ''' re-enables the controls and fits the column widths.
    ''' </summary>
    Private Sub finalaction(ByVal intMode As Integer)

        vwAttachments.HideLoadingPanel()

        If mDetails IsNot Nothing Then

            ' ViewAttachment and RefreshPreview read FullSourceFile for rows whose FileAttachmentId
            ' is not positive; the column is added when the search result lacks it, so those reads
            ' do not throw.
            If mDetails.Columns.Contains("FullSourceFile") = False Then
                mDetails.Columns.Add("FullSourceFile", GetType(String))
            End If


        End If

        ' Rebinding replaces the whole grid content with the table from the latest search.
        griAttachments.DataSource = mDetails
        m_isInprogress = False
        controlMode(False)
        vwAttachments.BestFitColumns()
    End Sub
    Private Sub ViewAttachment()


        Try
            ' Opens the focused row's file. A stored record is downloaded through Utils first; a
            ' local row opens its FullSourceFile path directly.
            Dim ldr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If ldr Is Nothing Then Return
            Dim dblSize As Decimal = 0
            ' A DBNull size counts as 0, and a size of 0 makes the code below measure the file
            ' after download and store the size.
            If Not DBNull.Value.Equals(ldr.Item("SizeInKB")) Then dblSize = CDec(ldr.Item("SizeInKB"))
            ' A positive FileAttachmentId marks a stored record. Zero or negative ids mark local
            ' rows known only by their path.
            If ldr.Item("FileAttachmentId") > 0 Then
                showWf(String.Format("Download file {0}...", ldr.Item("Name")))
                ' The returned string counts as a usable path only if it is non-empty, does not
                ' start with "Error" and names an existing file. Otherwise the string itself is
                ' shown to the user as the message.
                Dim strSave As String = Utils.downloadFile(CLng(ldr("sourceId")), ldr.Item("Name").ToString, ldr.Item("SourceType"), Me.mLocationType, writeLog)
                closewf()
                If strSave.Length > 0 AndAlso strSave.StartsWith("Error") = False AndAlso IO.File.Exists(strSave) Then
                    ' The size is measured from the downloaded file, written to the row and saved
                    ' through UpdateFileSize. A failure here is only logged, so the file still
                    ' opens.
                    If dblSize = 0 Then
                        Try
                            dblSize = Utils.SizeInKB(strSave)
                            ldr.Item("SizeInKB") = dblSize
                            DAL.FileAttachmentExtended.UpdateFileSize(CLng(ldr.Item("FileAttachmentId")), dblSize, DAL.FileAttachment.g_UserID)
                        Catch ex As Exception
                            If writeLog IsNot Nothing Then writeLog(ex)
                        End Try

                    End If
                    ' Opens the file with the program the shell associates with its extension.
                    Process.Start(strSave)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(strSave, "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                ' A local row with no path, or an empty one, does nothing and shows no message.
                If Not DBNull.Value.Equals(ldr.Item("FullSourceFile")) AndAlso ldr.Item("FullSourceFile").ToString.Length > 0 Then
                    Dim sourceFile As String = ldr.Item("FullSourceFile").ToString
                    If IO.File.Exists(sourceFile) Then
                        Process.Start(sourceFile)
                    Else
                        DevExpress.XtraEditors.XtraMessageBox.Show("The file no longer exists in the specified location!" & vbCrLf & sourceFile, "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    End If
                End If
            End If
        Catch ex As Exception

            ' closewf runs here and again in Finally, so the wait form closes whichever way the
            ' method ends.
            closewf()
            If writeLog IsNot Nothing Then writeLog(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show("Cannot view this file! " & vbCrLf & "Error: " & ex.ToString, "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            closewf()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected rows after a Yes answer; No and Cancel both abort. A stored record is
    ''' deleted in the database first, then in storage, then removed from mDetails. A local row is
    ''' only removed from the table.
    ''' </summary>
    Private Sub DeleteAttachment()
        Try
            Dim iSelectedCount As Integer()
            iSelectedCount = vwAttachments.GetSelectedRows


            If iSelectedCount.Count = 0 Then Return
            Dim dr As System.Windows.Forms.DialogResult
            ' Example: with 3 rows selected the prompt reads "delete 3 files?", and with 1 row it
            ' reads "delete 1 file?".
            dr = DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Are you sure want to delete {0} file{1}?", iSelectedCount.Count, IIf(iSelectedCount.Count > 1, "s", "")), "Delete Attachment", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
            If dr <> Windows.Forms.DialogResult.Yes Then Return

            ' The rows are collected before any removal, because removing rows from mDetails
            ' changes the grid's row handles. Resolving the handles in the delete loop would reach
            ' the wrong rows.
            Dim dtrs As New List(Of DataRow)

            For Each iRow In iSelectedCount
                Dim ldr As DataRow = vwAttachments.GetDataRow(iRow)
                If ldr IsNot Nothing Then dtrs.Add(ldr)
            Next

            For Each ldr In dtrs
                If ldr.Item("FileAttachmentId") > 0 Then
                    Try

                        ' If DeleteFileAttachment throws, this row stays in the table and the loop
                        ' goes on with the next one. A non-empty message from deleteFile is shown,
                        ' but the row is still removed.
                        DAL.FileAttachment.DeleteFileAttachment(CInt(ldr.Item("FileAttachmentId")))
                        Dim strResult As String = Utils.deleteFile(CLng(ldr("sourceId")), ldr.Item("Name").ToString, ldr.Item("SourceType"), mLocationType, writeLog)
                        If strResult IsNot Nothing AndAlso strResult.Length > 0 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(strResult, "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        mDetails.Rows.Remove(ldr)


                    Catch ex As Exception
                        DevExpress.XtraEditors.XtraMessageBox.Show("DELETE ATTACHMENT ERROR: " & vbCrLf & ex.ToString, "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End Try

                Else
                    mDetails.Rows.Remove(ldr)
                End If

            Next


            ' Commits the removals, so the table holds no pending deleted rows.
            mDetails.AcceptChanges()
        Catch ex As Exception

            If writeLog IsNot Nothing Then writeLog(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show("DELETE ATTACHMENT ERROR: " & vbCrLf & ex.ToString, "Delete Attachment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub


    ''' <summary>
    ''' On a right-click over a data row, counts the archive, viewable, invoice and signable flags
    ''' across the selection before showing the context menu. Each action is shown only when at
    ''' least one selected row would change. Example: with one archived and one unarchived row
    ''' selected, both Archive and Undo Archive appear.
    ''' </summary>
    Private Sub gvAttachments_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles vwAttachments.MouseDown
        Try

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = vwAttachments.CalcHitInfo(e.Location)
                ' A negative row handle is a group or other non-data row, so the menu appears only
                ' for real data rows.
                If (hi.InRow Or hi.InRowCell) AndAlso (hi.RowHandle >= 0) Then

                    Dim iSelectedCount As Integer() = vwAttachments.GetSelectedRows

                    Dim ArchivedCount As Integer = 0
                    Dim NotArchivedCount As Integer = 0

                    Dim viewableCount As Integer = 0
                    Dim hiddenDocCount As Integer = 0

                    Dim addToInvoiceCount As Integer = 0
                    Dim NotAddToInvoiceCount As Integer = 0

                    Dim signableCount As Integer = 0
                    Dim NonSignableCount As Integer = 0

                    For Each iRow In iSelectedCount
                        Dim ldr As DataRow = vwAttachments.GetDataRow(iRow)
                        If ldr IsNot Nothing Then
                            ' DBNull counts as False for every flag, so a row with no isArchive
                            ' value counts as not archived.
                            If Not DBNull.Value.Equals(ldr.Item("isArchive")) AndAlso CBool(ldr.Item("isArchive")) = True Then
                                ArchivedCount += 1
                            Else
                                NotArchivedCount += 1
                            End If
                            If Not DBNull.Value.Equals(ldr.Item("isViewable")) AndAlso CBool(ldr.Item("isViewable")) = True Then
                                viewableCount += 1
                            Else
                                hiddenDocCount += 1
                            End If

                            If Not DBNull.Value.Equals(ldr.Item("AddToInvoice")) AndAlso CBool(ldr.Item("AddToInvoice")) = True Then
                                addToInvoiceCount += 1
                            Else
                                NotAddToInvoiceCount += 1
                            End If
                            If Not DBNull.Value.Equals(ldr.Item("isSignable")) AndAlso CBool(ldr.Item("isSignable")) = True Then
                                signableCount += 1
                            Else
                                NonSignableCount += 1
                            End If
                        End If
                    Next
                    If ArchivedCount > 0 Then
                        cmdUndoArchive.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        cmdUndoArchive.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If
                    If NotArchivedCount > 0 Then
                        cmdArchive.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        cmdArchive.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If
                    If viewableCount > 0 Then
                        bbiHideDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        bbiHideDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If

                    If hiddenDocCount > 0 Then
                        bbiShowDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        bbiShowDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If

                    If addToInvoiceCount > 0 Then
                        cmdRemoveFromInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        cmdRemoveFromInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If

                    If NotAddToInvoiceCount > 0 Then
                        cmdAddToInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        cmdAddToInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If
                    If signableCount > 0 Then
                        bbiNonSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        bbiNonSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If

                    If NonSignableCount > 0 Then
                        bbiSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    Else
                        bbiSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    End If


                    ' The shared server folder opens the file in place, so the menu item is captioned
                    ' Open rather than Download.
                    If mLocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                        ' Only the caption changes; both captions lead to the same menu command.
                        cmdDownload.Caption = "Open file ..."
                    Else
                        cmdDownload.Caption = "Download file ..."


                    End If


                    bbiSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    bbiNonSignable.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    cmdAddToInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

                    cmdRemoveFromInvoice.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

                    ' The popup opens at the mouse's screen position, not at e.Location, which is
                    ' in grid coordinates.
                    PopupMenu1.ShowPopup(Control.MousePosition)


                End If
            End If
        Catch ex As Exception

            If writeLog IsNot Nothing Then writeLog(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub PictureEdit1_MouseWheel(sender As Object, e As MouseEventArgs) Handles pePreview.MouseWheel
    End Sub
    ''' <summary>
    ''' Shows the focused row's file in pePreview, but only while the preview is switched on. The
    ''' editor is reset first, so a row without a usable file leaves an empty preview rather than
    ''' the last image. The file is found the same way as in ViewAttachment, but failures are only
    ''' logged and the user sees no message.
    ''' </summary>
    Private Sub RefreshPreview()
        Try
            If chkShowPreview.Checked = False Then Return
            pePreview.reset()
            Dim ldr As DataRow = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If ldr Is Nothing Then Return
            Dim strSave As String = ""
            If ldr.Item("FileAttachmentId") > 0 Then
                showWf(String.Format("Download file {0}...", ldr.Item("Name")))
                ' For a stored record, the file is downloaded again each time the preview is
                ' refreshed.
                strSave = Utils.downloadFile(CLng(ldr("SourceId")), ldr.Item("Name").ToString(), ldr.Item("SourceType"), mLocationType, writeLog)
                If strSave.Length > 0 AndAlso strSave.StartsWith("Error") = False AndAlso IO.File.Exists(strSave) Then
                    Dim strExt As String = IO.Path.GetExtension(strSave)
                    showImage(strExt, strSave)
                End If
            Else
                If Not DBNull.Value.Equals(ldr.Item("FullSourceFile")) AndAlso ldr.Item("FullSourceFile").ToString.Length > 0 Then

                    strSave = ldr.Item("FullSourceFile").ToString
                    If IO.File.Exists(strSave) Then
                        Dim strExt As String = IO.Path.GetExtension(strSave)
                        showImage(strExt, strSave)
                    End If
                End If
            End If


        Catch ex As Exception
            closewf()

            If writeLog IsNot Nothing Then writeLog(ex)

        Finally
            closewf()
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Loads the file at sourceFile into the preview editor.
    ''' </summary>
    Private Sub showImage(ByVal extention As String, ByVal sourceFile As String)

        pePreview.LoadFile(sourceFile)


    End Sub
    ''' <summary>
    ''' Renders a printable component through a new PrintingSystem and returns page 1 as a Bitmap.
    ''' PageRange "1" with single-file, page-by-page mode limits the export to that one page.
    ''' </summary>
    Private Function ExportToImage(ByVal component As IBasePrintable) As Bitmap
        Dim link As New PrintableComponentLink(New PrintingSystem())
        link.Component = component
        link.CreateDocument(True)
        Dim iopt As New ImageExportOptions()
        iopt.ExportMode = ImageExportMode.SingleFilePageByPage
        iopt.PageRange = "1"
        Using stream As New System.IO.MemoryStream()
            link.ExportToImage(stream, iopt)
            stream.Position = 0
            ' A copy is returned: a Bitmap read from a stream needs that stream while it is used.
            Using exported As New Bitmap(stream)
                Return New Bitmap(exported)
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Shows or hides the splitter and the preview item together. The preview is refreshed only
    ''' when it is switched on; when it is switched off, the current image stays in pePreview.
    ''' </summary>
    Private Sub chkShowPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowPreview.CheckedChanged
        If chkShowPreview.Checked Then
            SplitterItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            loFile.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            loFile.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            SplitterItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        If chkShowPreview.Checked Then RefreshPreview()
    End Sub
    ''' <summary>
    ''' Archives each selected row that is not already archived. The database is updated only for
    ''' stored records, but every row processed has its in-memory flag set. If a database call
    ''' throws midway, the rows before it stay archived and the rest are left unchanged.
    ''' </summary>
    Private Sub cmdArchive_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdArchive.ItemClick
        Try
            Dim iSelectedCount As Integer()
            iSelectedCount = vwAttachments.GetSelectedRows


            For Each iRow In iSelectedCount
                Dim ldr As DataRow = vwAttachments.GetDataRow(iRow)
                If ldr IsNot Nothing Then
                    Dim ArchivedFlag As Boolean = False
                    ArchivedFlag = (Not DBNull.Value.Equals(ldr.Item("isArchive")) AndAlso CBool(ldr.Item("isArchive")) = True)
                    If ArchivedFlag Then Continue For
                    If ldr.Item("FileAttachmentId") > 0 Then

                        DAL.FileAttachmentExtended.archiveFile(CLng(ldr.Item("FileAttachmentId")), True, DAL.FileAttachment.g_UserID)

                    End If
                    ldr.Item("isArchive") = True
                End If
            Next
            ' AcceptChanges stops the edited flags from counting as pending changes, and
            ' RefreshData redraws the grid with the new values.
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()

        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdArchive_ItemClick: stored records are unarchived in the database, and every row
    ''' processed has isArchive set to False.
    ''' </summary>
    Private Sub cmdUndoArchive_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdUndoArchive.ItemClick
        Try


            Dim iSelectedCount As Integer()
            iSelectedCount = vwAttachments.GetSelectedRows


            For Each iRow In iSelectedCount
                Dim ldr As DataRow = vwAttachments.GetDataRow(iRow)
                If ldr IsNot Nothing Then
                    Dim NotArchivedFlag As Boolean = False
                    ' Only a row whose isArchive is a non-null False is skipped. A DBNull row is
                    ' still processed and ends up set to False.
                    NotArchivedFlag = (Not DBNull.Value.Equals(ldr.Item("isArchive")) AndAlso Not ldr.Item("isArchive"))
                    If NotArchivedFlag Then Continue For
                    If ldr.Item("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.archiveFile(CLng(ldr.Item("FileAttachmentId")), False, DAL.FileAttachment.g_UserID)

                    End If
                    ldr.Item("isArchive") = False
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()

        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)


            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub



    ''' <summary>
    ''' Marks every selected row as viewable. Rows that are already viewable are not skipped, so
    ''' each stored record gets an updateViewable call.
    ''' </summary>
    Private Sub bbiShowDoc_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiShowDoc.ItemClick
        Try


            Dim iSelectedCount As Integer()
            iSelectedCount = vwAttachments.GetSelectedRows

            For Each iRow In iSelectedCount
                Dim ldr As DataRow = vwAttachments.GetDataRow(iRow)
                If ldr IsNot Nothing Then
                    If ldr.Item("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateViewable(CLng(ldr.Item("FileAttachmentId")), True, DAL.FileAttachment.g_UserID)
                    End If
                    ldr.Item("isViewable") = True
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()

        Catch ex As Exception

            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

End Class
