' Runs the ribbon commands and grid events of the attachment explorer: bulk flag changes,
' description edits, copying files to the clipboard, and in-cell edits written back through
' DAL.FileAttachmentExtended. The bulk flag commands share one pattern: for each selected grid
' row, write to the database only when FileAttachmentId is above zero, set the column on the
' DataRow, then call AcceptChanges on mDetails and refresh the view. Several grid events all call
' RefreshPreview, so the preview follows focus, filtering and reloads. The search panel is driven
' by bit columns on the row selected in cboSource, which decide which filter items are shown and
' whether a date period must be entered before LoadFiles runs.
Imports _dorvirio.Attachment.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Partial Public Class frmFileExplorer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Optional exception logger; every use checks it for Nothing first. The hide-document and
    ''' invoice commands show errors without logging them.
    ''' </summary>
    Private writeLog As WriteLogDelegate
    ''' <summary>
    ''' Passed unchanged to Utils.downloadFile when saved attachments are fetched for the clipboard
    ''' copy.
    ''' </summary>
    Private mLocationType As DAL.FileLocations.FileLocationTypes

#Region "Ribbon"

    ''' <summary>
    ''' Marks every selected row as not viewable. Rows whose FileAttachmentId is zero or less are
    ''' changed only in the grid's data, with no database call. If an exception stops the loop
    ''' partway, rows already written stay changed in the database, and AcceptChanges is skipped.
    ''' </summary>
    Private Sub bbiHideDoc_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiHideDoc.ItemClick

        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    If row("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateViewable(row("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    row("isViewable") = False
                End If
            Next
            ' Committing the edits leaves no pending row changes in mDetails after the flags have
            ' been persisted one by one.
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the next three all call RefreshPreview, so the preview is rebuilt when the
    ''' data source, row count, focused row or column filter changes.
    ''' </summary>
    Private Sub gvAttachments_DataSourceChanged(sender As Object, e As EventArgs) Handles vwAttachments.DataSourceChanged
        RefreshPreview()
    End Sub

    Private Sub vwAttachments_RowCountChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vwAttachments.RowCountChanged
        RefreshPreview()
    End Sub

    Private Sub gvAttachments_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles vwAttachments.FocusedRowChanged
        RefreshPreview()
    End Sub

    Private Sub gvAttachments_ColumnFilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles vwAttachments.ColumnFilterChanged
        RefreshPreview()
    End Sub

    ''' <summary>
    ''' Opens the attachment only when the double click lands on a data row or one of its cells.
    ''' Clicks on headers, empty space or group rows do nothing.
    ''' </summary>
    Private Sub gvAttachments_DoubleClick(sender As Object, e As EventArgs) Handles vwAttachments.DoubleClick
        ' The screen cursor position is converted to grid client coordinates, because CalcHitInfo
        ' expects client coordinates.
        Dim pt As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = vwAttachments.CalcHitInfo(vwAttachments.GridControl.PointToClient(Cursor.Position))
        If pt IsNot Nothing Then
            If pt.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Or pt.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.Row Then
                If vwAttachments.IsGroupRow(pt.RowHandle) = False Then
                    ViewAttachment()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite the loop, only the first selected row is ever edited: every branch leaves the loop
    ''' after handling it. For example, with three rows selected, only the first handle returned by
    ''' GetSelectedRows gets a new description.
    ''' </summary>
    Private Sub bbiChangeDes_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiChangeDes.ItemClick
        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row Is Nothing Then
                    Exit For
                Else
                    Dim mDes As String = ""
                    ' A DBNull description becomes an empty default, so the box opens blank.
                    If Not DBNull.Value.Equals(row("Description")) Then
                        mDes = row("Description").ToString
                    End If

                    Dim args = New XtraInputBoxArgs()
                    args.Caption = "File Description"
                    args.Prompt = "Please enter the file description"
                    args.DefaultButtonIndex = 0
                    Dim memoControl = New MemoEdit()
                    ' Limits the typed description to 500 characters.
                    memoControl.Properties.MaxLength = 500
                    args.DefaultResponse = mDes
                    args.Editor = memoControl
                    ' Show a XtraInputBox.
                    Dim mRes As String = XtraInputBox.Show(args)

                    ' A Nothing result is treated as a cancel, and the row and database are left
                    ' unchanged.
                    If mRes Is Nothing Then
                        Exit For
                    Else
                        ' Unlike the flag commands, no FileAttachmentId above zero check is made
                        ' here, so the update is sent for any id.
                        DAL.FileAttachmentExtended.updateDescription(row("FileAttachmentId"), mRes, DAL.FileAttachment.g_UserID)
                        row("Description") = mRes
                        mDetails.AcceptChanges()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdDownload_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdDownload.ItemClick
        ViewAttachment()
    End Sub

    ''' <summary>
    ''' Builds a list of local file paths for the selected rows and places it on the clipboard as a
    ''' file drop, so the files can be pasted into another application.
    ''' </summary>
    Private Sub cmdcopyFiles_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdcopyFile2Clipboard.ItemClick
        Try
            Dim rowHandles = vwAttachments.GetSelectedRows
            Dim lstFiles As New List(Of String)
            For Each intRow As Integer In rowHandles
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    ' Saved attachments are downloaded first. A result counts only when it is
                    ' non-empty, does not start with "Error" and exists on disk, so downloadFile
                    ' reports failure through its returned string.
                    If row("FileAttachmentId") > 0 Then
                        showWf($"Download file {row("Name")}...")
                        Dim mFile As String = Utils.downloadFile(row("SourceId"), row("Name").ToString, row("SourceType"), mLocationType, writeLog)
                        If mFile.Length > 0 AndAlso Not mFile.StartsWith("Error") AndAlso IO.File.Exists(mFile) Then
                            lstFiles.Add(mFile)
                        End If
                    Else
                        ' Rows with no saved id fall back to their FullSourceFile path, and are
                        ' used only if that file still exists.
                        If Not DBNull.Value.Equals(row("FullSourceFile")) AndAlso row("FullSourceFile").ToString.Length > 0 Then
                            Dim srcFile As String = row("FullSourceFile").ToString
                            If IO.File.Exists(srcFile) Then
                                lstFiles.Add(srcFile)
                            End If
                        End If
                    End If
                End If
            Next

            If lstFiles.Count > 0 Then
                ' A four-byte value is written to a stream and stored under the "Preferred
                ' DropEffect" clipboard format next to the file list. Programs that paste file
                ' drops read this format.
                Dim efect = New Byte() {5, 0, 0, 0}
                Dim dropEffect As System.IO.Stream = New System.IO.MemoryStream(4)
                dropEffect.Write(efect, 0, efect.Length)
                Dim dataObject As New DataObject()
                ' The FileDrop format carries the path array. The True argument allows conversion
                ' to compatible formats.
                dataObject.SetData(DataFormats.FileDrop, True, lstFiles.ToArray())
                dataObject.SetData("Preferred DropEffect", dropEffect)
                Clipboard.Clear()
                ' The True argument keeps the data on the clipboard after the application exits.
                Clipboard.SetDataObject(dataObject, True)
                ' The wait form is closed before each message box so it does not cover the dialog.
                ' The extra call in Finally does no harm, because closewf checks visibility first.
                closewf()
                XtraMessageBox.Show($"{lstFiles.Count } files are copied to the clipboard. You can now paste them into another app", "Copy Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                closewf()
                XtraMessageBox.Show("No file was copied because they do not exist", "Files", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            closewf()
            If writeLog IsNot Nothing Then
                writeLog(ex)
            End If
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            closewf()
        End Try
    End Sub


    ''' <summary>
    ''' Sets AddToInvoice on every selected row. The database is written only for rows with a
    ''' positive FileAttachmentId.
    ''' </summary>
    Private Sub cmdAddToInvoice_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdAddToInvoice.ItemClick
        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    If row("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateAddToInvoice(row("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                    End If
                    row("AddToInvoice") = True
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears AddToInvoice on every selected row, following the same persist-then-set pattern as
    ''' adding.
    ''' </summary>
    Private Sub cmdRemoveFromInvoice_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdRemoveFromInvoice.ItemClick
        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    If row("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateAddToInvoice(row("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    row("AddToInvoice") = False
                End If
            Next
            mDetails.AcceptChanges()
            vwAttachments.RefreshData()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Marks every selected row signable. The database is written only for rows with a positive id.
    ''' </summary>
    Private Sub bbiSignable_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSignable.ItemClick
        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    If row("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateSignable(row("FileAttachmentId"), True, DAL.FileAttachment.g_UserID)
                    End If
                    row("isSignable") = True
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
    ''' Clears the signable flag on the selected rows. Unlike the in-cell edit in
    ''' vwAttachments_CellValueChanged, this does not touch SignOffTemplateId.
    ''' </summary>
    Private Sub bbiNonSignable_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiNonSignable.ItemClick
        Try
            For Each intRow As Integer In vwAttachments.GetSelectedRows
                Dim row = vwAttachments.GetDataRow(intRow)
                If row IsNot Nothing Then
                    If row("FileAttachmentId") > 0 Then
                        DAL.FileAttachmentExtended.updateSignable(row("FileAttachmentId"), False, DAL.FileAttachment.g_UserID)
                    End If
                    row("isSignable") = False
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
#End Region

    ''' <summary>
    ''' Posting the editor pushes the checkbox value into the row at once. That raises
    ''' CellValueChanged, which persists it without the user leaving the cell.
    ''' </summary>
    Private Sub chkCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheck.CheckedChanged
        vwAttachments.PostEditor()
    End Sub

    ''' <summary>
    ''' Persists a single in-grid edit, chosen by the focused column's field name and applied to the
    ''' focused row. A DBNull cell is sent as False for the flags and as 0 for the template id. No
    ''' positive-id check is made here.
    ''' </summary>
    Private Sub vwAttachments_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles vwAttachments.CellValueChanged
        If vwAttachments.FocusedColumn IsNot Nothing Then
            Dim row = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
            If row IsNot Nothing Then
                Dim mBooleanValue As Boolean = False
                Select Case vwAttachments.FocusedColumn.FieldName
                    Case "isSignable"
                        If Not DBNull.Value.Equals(row("isSignable")) Then
                            mBooleanValue = row("isSignable")
                        End If
                        DAL.FileAttachmentExtended.updateSignable(row("FileAttachmentId"), mBooleanValue, DAL.FileAttachment.g_UserID)
                        ' When the table has a SignOffTemplateId column, unchecking signable also
                        ' clears the sign-off template, both in the database (id 0) and in the row
                        ' (DBNull). This keeps a template from staying on a non-signable file.
                        If mBooleanValue = False AndAlso row.Table.Columns.Contains("SignOffTemplateId") Then
                            DAL.FileAttachmentExtended.changeSignOffTemplate(row("FileAttachmentId"), 0, DAL.FileAttachment.g_UserID)
                            row("SignOffTemplateId") = DBNull.Value
                        End If

                    Case "AddToInvoice"
                        If Not DBNull.Value.Equals(row("AddToInvoice")) Then
                            mBooleanValue = row("AddToInvoice")
                        End If
                        DAL.FileAttachmentExtended.updateAddToInvoice(row("FileAttachmentId"), mBooleanValue, DAL.FileAttachment.g_UserID)
                    Case "isViewable"
                        If Not DBNull.Value.Equals(row("isViewable")) Then
                            mBooleanValue = row("isViewable")
                        End If
                        DAL.FileAttachmentExtended.updateViewable(row("FileAttachmentId"), mBooleanValue, DAL.FileAttachment.g_UserID)
                    ' The column check guards tables that lack SignOffTemplateId, so indexing the
                    ' row cannot fail on a missing column.
                    Case "SignOffTemplateId"
                        If row.Table.Columns.Contains("SignOffTemplateId") Then
                            Dim mSignOffTemplateId As Long = 0
                            If Not DBNull.Value.Equals(row("SignOffTemplateId")) Then
                                mSignOffTemplateId = row("SignOffTemplateId")
                            End If
                            DAL.FileAttachmentExtended.changeSignOffTemplate(row("FileAttachmentId"), mSignOffTemplateId, DAL.FileAttachment.g_UserID)
                        End If

                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blocks the template editor on rows whose isSignable is DBNull or False. Together with the
    ''' clearing in CellValueChanged, this means a template can only be chosen on a signable row.
    ''' </summary>
    Private Sub vwAttachments_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles vwAttachments.ShowingEditor
        If vwAttachments.FocusedColumn IsNot Nothing Then
            If vwAttachments.FocusedColumn.FieldName = "SignOffTemplateId" Then
                Dim row = vwAttachments.GetDataRow(vwAttachments.FocusedRowHandle)
                If row IsNot Nothing Then
                    If DBNull.Value.Equals(row("isSignable")) OrElse row("isSignable") = False Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the search before LoadFiles runs. When the selected source both allows and
    ''' requires a period, at least one of the two dates must be filled. For example, setting only
    ''' dtTo passes the check.
    ''' </summary>
    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        If cboSource.EditValue IsNot Nothing Then
            Dim mUploadPeriod As Boolean = getBitField(cboSource, "allowPeriod")
            Dim mRequirePeriod As Boolean = getBitField(cboSource, "RequirePeriod")
            If (mUploadPeriod And mRequirePeriod) AndAlso dtFrom.EditValue Is Nothing AndAlso dtTo.EditValue Is Nothing Then
                XtraMessageBox.Show("Please enter a upload period to search", "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dtFrom.Focus()
                Exit Sub
            End If
        End If
        LoadFiles()
    End Sub

    ''' <summary>
    ''' Resets the criteria: the start date goes to 30 days before now, and status and source go to
    ''' -1. Changing cboSource raises its EditValueChanged handler, which re-lays out the filters
    ''' and clears mDetails rows.
    ''' </summary>
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        dtFrom.EditValue = Date.Now.AddDays(-30)
        cboStatus.EditValue = -1
        cboSource.EditValue = -1
        dtTo.EditValue = Nothing
        txtRef.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Shows the wait form only if it is not already visible, then updates its text, so repeated
    ''' calls in a loop reuse one form. Errors are swallowed so a status display failure cannot
    ''' abort the caller.
    ''' </summary>
    Private Sub showWf(s As String)
        Try
            If SplashScreenManager1.IsSplashFormVisible = False Then
                SplashScreenManager1.ShowWaitForm()
            End If
            SplashScreenManager1.SetWaitFormDescription(s)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Can be called any number of times: it closes the wait form only while it is visible, and
    ''' ignores errors.
    ''' </summary>
    Private Sub closewf()
        Try
            If SplashScreenManager1.IsSplashFormVisible Then
                SplashScreenManager1.CloseWaitForm()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads a column from the row currently selected in a lookup editor. It returns False when
    ''' nothing is selected or the value is DBNull; otherwise the stored value is converted to
    ''' Boolean.
    ''' </summary>
    Private Function getBitField(cbo As DevExpress.XtraEditors.LookUpEdit, field As String) As Boolean
        If cbo.EditValue Is Nothing Then
            Return False
        Else
            If Not DBNull.Value.Equals(cbo.GetColumnValue(field)) Then
                Return cbo.GetColumnValue(field)
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Hides all eight filter items, then shows each one whose bit column is set on the selected
    ''' source. Supplier is handled before asset and operator, so their lists are reloaded by
    ''' supplier only when the supplier filter is already visible.
    ''' </summary>
    Private Sub cboSource_EditValueChanged(sender As Object, e As EventArgs) Handles cboSource.EditValueChanged
        loPortfolio.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loSupplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loAsset.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loOperator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loCustomer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loFrom.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loTo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loRef.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        If cboSource.EditValue IsNot Nothing Then
            If getBitField(cboSource, "showPortfolioSource") Then
                loPortfolio.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                ' A portfolio filter that is shown with no value gets -1 as its starting value.
                If cboPorfolio.EditValue Is Nothing Then
                    cboPorfolio.EditValue = -1
                End If
            End If

            If getBitField(cboSource, "allowSupplier") Then
                bindSupplier()
                loSupplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If
            If getBitField(cboSource, "allowAsset") Then
                loAsset.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                If loSupplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                    reloadAssetBySupplier()
                End If
            End If
            If getBitField(cboSource, "allowOperator") Then
                loOperator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                If loSupplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                    reloadOperatorSupplier()
                End If
            End If

            If getBitField(cboSource, "allowCustomer") Then
                bindCustomer()
                loCustomer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If
            If getBitField(cboSource, "allowPeriod") Then
                loFrom.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                loTo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If
            If getBitField(cboSource, "allowRef") Then
                loRef.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                ' When the source supplies a refLabel, it replaces the reference field's caption.
                ' A DBNull refLabel keeps the previous caption.
                If Not DBNull.Value.Equals(cboSource.GetColumnValue("refLabel")) Then
                    loRef.Text = cboSource.GetColumnValue("refLabel").ToString
                End If
            End If
            ' Calls the portfolio handler directly so dependent lists follow the new source even
            ' when the portfolio value did not change.
            cboPorfolio_EditValueChanged(cboPorfolio, Nothing)
        End If
        ' Clears result rows so files from the old source are not shown under the new criteria.
        If mDetails IsNot Nothing Then mDetails.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Loads the supplier list only once. After the first call, the existing data source is kept.
    ''' </summary>
    Private Sub bindSupplier()
        If griSupplier.DataSource IsNot Nothing Then Exit Sub
        Dim dt = DAL.FileAttachmentExtended.FileExpoler_List("supplier", "")
        griSupplier.DataSource = dt
    End Sub

    Private Sub cboSupplier_Closed(sender As Object, e As ClosedEventArgs) Handles cboSupplier.Closed
        checkSupplierNames()
    End Sub

    ''' <summary>
    ''' Builds the supplier editor's text from the checked rows. AcceptChanges first commits the
    ''' pending checkbox edits, then Select("chk=1") picks the checked rows. For example, with A and
    ''' C checked the text is "A, C"; with none checked it is empty.
    ''' </summary>
    Private Sub checkSupplierNames()
        Dim mText = ""
        If griSupplier.DataSource IsNot Nothing Then
            Dim tb As DataTable = griSupplier.DataSource
            tb.AcceptChanges()
            For Each dr In tb.Select("chk=1")
                mText &= IIf(mText.Length > 0, ", ", "") & dr("name").ToString
            Next
        End If
        cboSupplier.Text = mText
    End Sub

    ''' <summary>
    ''' Colours the supplier name by SupplierTypeId when SupplierTypeColours holds a colour for that
    ''' id. Other cells keep their default appearance.
    ''' </summary>
    Private Sub vwSupplier_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles vwSupplier.RowCellStyle
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.Column.FieldName = "name" AndAlso SupplierTypeColours IsNot Nothing Then
            Dim row = View.GetDataRow(e.RowHandle)
            If row IsNot Nothing AndAlso Not DBNull.Value.Equals(row("SupplierTypeId")) AndAlso SupplierTypeColours.ContainsKey(row("SupplierTypeId")) Then
                e.Appearance.ForeColor = SupplierTypeColours(row("SupplierTypeId"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the asset and operator lists when the supplier choice changes, but only for the
    ''' lists that are currently shown.
    ''' </summary>
    Private Sub cboSupplier_EditValueChanged(sender As Object, e As EventArgs) Handles cboSupplier.EditValueChanged
        If loAsset.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
            reloadAssetBySupplier()
        End If
        If loOperator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
            reloadOperatorSupplier()
        End If
    End Sub
End Class
