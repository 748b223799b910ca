Imports System.Windows.Forms
Imports _dorvirio.Attachment
Imports _dorvirio.Attachment.DAL
Imports _dorvirio.Attachment.DAL.FileLocations

''' <summary>
''' Putting the tests in one xUnit collection stops them running in parallel with each other, which
''' matters because several of them change shared static state such as
''' FileAttachment.AllowedFileSize, FileAttachment.g_ConnectionString and LocalWeb routes.
''' </summary>
<Collection("SQL stand-in")>
Public Class ctrFileAttachmentTests

    ''' <summary>
    ''' Opens the control as PortfolioForm does (SourceType, InitMe, LoadAttachments) on a shown form,
    ''' for a record whose folder is Portfolio9 in the shared folder (client C1).
    ''' </summary>
    Private Shared Function Open(db As AttachmentStandIn, host As Form, sourceId As Long, ParamArray rows As Object()()) As ctrFileAttachment
        ' Each Answer gives the canned result for one procedure: its column list, where a column
        ' may carry a :Type suffix, then its rows. All of them are registered before InitMe and
        ' LoadAttachments, which read them.
        db.Answer("SystemSetting", "ClientId", New Object() {"C1"})
        db.Answer("spFileAttachment.Folder", "folder", New Object() {"Portfolio9"})
        ' The caller's rows become the record's attachments. With no rows passed, the record
        ' starts with an empty list.
        db.Answer("FileAttachment_SelectAll_BySourceTypeAndSourceID", AttachmentStandIn.AttachmentColumns, rows)
        ' Every save returns id 42, which is why the tests expect FileAttachmentId 42 on rows
        ' stored through the control.
        db.Answer("save_FileAttachment", "id:Int32", New Object() {42})
        Dim ctr As New ctrFileAttachment() With {.Dock = DockStyle.Fill}
        host.Controls.Add(ctr)
        host.Show()
        ' SourceType is set before InitMe and LoadAttachments, in the same order PortfolioForm
        ' uses.
        ctr.SourceType = SourceType.Portfolio
        ' Passing db.Log as writeLog routes every error the control reports into db.Logged, which
        ' AddFile then checks.
        ctr.InitMe(db.SharedFolder, 3, db.ConnectionString, FileLocationTypes.SharedServerFolder, AddressOf db.Log)
        ctr.LoadAttachments(sourceId)
        ' Pump keeps processing until the condition holds. Open therefore returns only once the
        ' grid is bound to a DataTable that already has the FullSourceFile column, so callers
        ' never see a half-loaded grid.
        FormSteps.Pump(Function() TypeOf ctr.griAttachments.DataSource Is DataTable AndAlso Table(ctr).Columns.Contains("FullSourceFile"))
        Return ctr
    End Function

    ''' <summary>
    ''' The cast throws if the grid is not yet bound to a DataTable, so this is only called after
    ''' Open has returned.
    ''' </summary>
    Private Shared Function Table(ctr As ctrFileAttachment) As DataTable
        Return CType(ctr.griAttachments.DataSource, DataTable)
    End Function

    ''' <summary>
    ''' The values follow the order of AttachmentColumns: the id, the Portfolio source type, source
    ''' id 9, the name used as both Name and Description, today's date, the archived flag, viewable
    ''' True, not on the invoice, not signable, no sign-off template, 1 KB and DocumentType.NA.
    ''' </summary>
    Private Shared Function Row(id As Long, name As String, archived As Boolean) As Object()
        Return New Object() {id, CInt(SourceType.Portfolio), 9L, name, name, DateTime.Today, archived, True, False, False, DBNull.Value, 1D, CInt(DocumentType.NA)}
    End Function

    ''' <summary>
    ''' Answers the add dialog with a file and OK, and any message box with Cancel.
    ''' </summary>
    Private Shared Sub AddFile(db As AttachmentStandIn, ctr As ctrFileAttachment, fileName As String)
        ' If OK does not close the dialog, for example because validation fails, it is forced to
        ' Cancel. This lets the modal dialog close, so the test fails instead of hanging.
        FormSteps.Click(Sub() ctr.bbiAdd.PerformClick(),
                                Sub(f)
                                    Dim dlg = TryCast(f, AddAttachmentDialog)
                                    If dlg Is Nothing Then
                                        f.DialogResult = DialogResult.Cancel
                                    Else
                                        dlg.txtFile.Text = fileName
                                        dlg.cmdOK.PerformClick()
                                        If dlg.DialogResult <> DialogResult.OK Then dlg.DialogResult = DialogResult.Cancel
                                    End If
                                End Sub)
        ' Any exception sent to writeLog fails the test, and all the logged messages are joined
        ' into the failure text.
        Assert.True(db.Logged.Count = 0, String.Join(vbLf, db.Logged))
    End Sub

    <Fact>
    Public Sub ListsTheActiveAttachmentsOfTheRecord()
        Using db As New AttachmentStandIn(), host As New Form()
            ' This lookup maps type ids to names, and the grid's Document Type column shows these
            ' names.
            db.Answer("spFileAttachment.document_type", "id:Int32,name", New Object() {4, "Compliance"}, New Object() {999, "N/A"})
            Dim ctr = Open(db, host, 9, Row(1, "a.pdf", False), Row(2, "b.pdf", True), Row(3, "c.txt", False))
            ' Of the three rows, only row 2 is archived. GetDocumentCount gives 2, so it counts
            ' only the unarchived rows, while the bound table still holds all 3.
            Assert.Equal(2, ctr.GetDocumentCount())
            Assert.Equal(3, Table(ctr).Rows.Count)
            ' Document Type shows the type's name, not its id.
            Assert.Equal("N/A", ctr.griAttachments.Rows(0).Cells("GridColumn6").FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub AddStoresTheFileInTheRecordsFolder()
        Using db As New AttachmentStandIn(), host As New Form()
            Dim ctr = Open(db, host, 9)
            Dim source = Path.Combine(db.Folder, "report.pdf")
            File.WriteAllText(source, "report")
            AddFile(db, ctr, source)
            ' The file is copied to SharedFolder\Portfolio9\report.pdf, with Portfolio9 taken from
            ' the folder answer.
            Assert.Equal("report", File.ReadAllText(Path.Combine(db.SharedFolder, "Portfolio9", "report.pdf")))
            Dim added = Table(ctr).Rows.Cast(Of DataRow)().Single()
            Assert.Equal(42L, CLng(added("FileAttachmentId")))
            Assert.Equal("report.pdf", added("Name"))
        End Using
    End Sub

    <Fact>
    Public Sub AFileNamedAsAnAttachedOneIsRefusedBeforeItIsStored()
        Using db As New AttachmentStandIn(), host As New Form()
            Dim stored = Path.Combine(db.SharedFolder, "Portfolio9", "report.pdf")
            Directory.CreateDirectory(Path.GetDirectoryName(stored))
            File.WriteAllText(stored, "old")
            ' The record already has attachment 5 named report.pdf, and its file on disk holds
            ' "old".
            Dim ctr = Open(db, host, 9, Row(5, "report.pdf", False))
            Dim source = Path.Combine(db.Folder, "report.pdf")
            File.WriteAllText(source, "new")
            AddFile(db, ctr, source)
            ' The stored file still holds "old" and row 5 is the only row. AddFile also checks
            ' that nothing was logged, so the refusal does not go through writeLog.
            Assert.Equal("old", File.ReadAllText(stored))
            Assert.Equal(5L, CLng(Table(ctr).Rows.Cast(Of DataRow)().Single()("FileAttachmentId")))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesRecordFileAndRow()
        Using db As New AttachmentStandIn(), host As New Form()
            Dim stored = Path.Combine(db.SharedFolder, "Portfolio9", "old.txt")
            Directory.CreateDirectory(Path.GetDirectoryName(stored))
            File.WriteAllText(stored, "old")
            Dim ctr = Open(db, host, 9, Row(5, "old.txt", False))
            ' The first row is focused so that Delete acts on it.
            ctr.vwAttachments.FocusedRowHandle = 0
            ' The delete confirmation is answered Yes.
            FormSteps.Click(Sub() ctr.bbiDelete.PerformClick(), Sub(f) f.DialogResult = DialogResult.Yes)
            Assert.Contains("FileAttachment_Delete", db.Executed)
            Assert.False(File.Exists(stored))
            Assert.Equal(0, Table(ctr).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FilesAddedToANewRecordWaitForSave()
        Using db As New AttachmentStandIn(), host As New Form()
            ' Source id 0 opens a record that has not been saved yet.
            Dim ctr = Open(db, host, 0)
            Dim source = Path.Combine(db.Folder, "plan.txt")
            File.WriteAllText(source, "plan")
            AddFile(db, ctr, source)
            Dim pending = Table(ctr).Rows.Cast(Of DataRow)().Single()
            ' The pending row keeps id 0 and nothing is copied yet, because the record has no id.
            Assert.Equal(0L, CLng(pending("FileAttachmentId")))
            Assert.False(File.Exists(Path.Combine(db.SharedFolder, "Portfolio9", "plan.txt")))

            ' Save(77) stores the pending row under the new record. Its id changes from 0 to 42,
            ' and only now is the file copied into Portfolio9.
            Assert.True(ctr.Save(77))
            Assert.Equal(42L, CLng(pending("FileAttachmentId")))
            ' Viewing and deleting the saved row look for its file in the folder of record 77.
            Assert.Equal(77L, CLng(pending("SourceId")))
            Assert.Equal("plan", File.ReadAllText(Path.Combine(db.SharedFolder, "Portfolio9", "plan.txt")))
        End Using
    End Sub

    ''' <summary>
    ''' Files dragged from the shell are taken as a copy: a move would let the shell delete the file
    ''' that the pending row is saved from.
    ''' </summary>
    <Fact>
    Public Sub FilesDroppedFromTheShellAreTakenAsACopy()
        Using db As New AttachmentStandIn(), host As New Form()
            Dim ctr = Open(db, host, 0)
            Dim source = Path.Combine(db.Folder, "plan.txt")
            File.WriteAllText(source, "plan")
            ' The drag offers Copy or Move, and its current effect starts as None.
            Dim drag As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {source}), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
            ' OnDragEnter is protected, so it is called through reflection on the grid, the way a
            ' real drag over the grid would reach it.
            GetType(Control).GetMethod("OnDragEnter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctr.griAttachments, {drag})
            Assert.Equal(DragDropEffects.Copy, drag.Effect)
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctr.griAttachments, {drag})
            ' FullSourceFile keeps the dropped path, which is the file Save later copies from.
            Assert.Equal(source, Table(ctr).Rows.Cast(Of DataRow)().Single()("FullSourceFile"))
        End Using
    End Sub

    ''' <summary>
    ''' A file where the record's folder should be stops the copy of a pending file: Save fails and
    ''' the row stays pending.
    ''' </summary>
    <Fact>
    Public Sub APendingFileThatCannotBeCopiedFailsSave()
        Using db As New AttachmentStandIn(), host As New Form()
            Dim ctr = Open(db, host, 0)
            Dim source = Path.Combine(db.Folder, "plan.txt")
            File.WriteAllText(source, "plan")
            AddFile(db, ctr, source)
            ' A plain file named Portfolio9 takes the place where the record's folder must be
            ' created.
            File.WriteAllText(Path.Combine(db.SharedFolder, "Portfolio9"), "")
            Dim saved = True
            ' The error message box is answered OK, and Save's result is captured.
            FormSteps.Click(Sub() saved = ctr.Save(77), Sub(f) f.DialogResult = DialogResult.OK)
            Assert.False(saved)
            ' The row keeps id 0, so it is still pending and can be saved again.
            Assert.Equal(0L, CLng(Table(ctr).Rows(0)("FileAttachmentId")))
        End Using
    End Sub

    <Fact>
    Public Sub FileSizeLimitComparesTheUnitFirstThenTheSize()
        Using db As New AttachmentStandIn()
            Dim twoKB = Path.Combine(db.Folder, "2k.bin")
            ' 2048 bytes make 2 KB, and the next file's 512 bytes make half a KB.
            File.WriteAllBytes(twoKB, New Byte(2047) {})
            Dim halfKB = Path.Combine(db.Folder, "half.bin")
            File.WriteAllBytes(halfKB, New Byte(511) {})
            Try
                FileAttachment.AllowedFileSize = 1
                FileAttachment.AllowedFileSizeType = FileSizeType.KB
                ' With a limit of 1 KB, the 2 KB file is refused with a message containing "File
                ' exceeds".
                Assert.Contains("File exceeds", Assert.ThrowsAny(Of Exception)(Sub() Utils.ValidateFileSize(twoKB)).Message)
                Utils.ValidateFileSize(halfKB)
                FileAttachment.AllowedFileSizeType = FileSizeType.MB
                ' With the unit raised to MB, the same 2 KB file is under the 1 MB limit and
                ' passes.
                Utils.ValidateFileSize(twoKB)
            Finally
                ' Finally restores the 5 MB limit even when an assertion fails, so later tests see
                ' the usual setting.
                FileAttachment.AllowedFileSize = 5
                FileAttachment.AllowedFileSizeType = FileSizeType.MB
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The storage service answers the copy of a file that it does not hold with 404 (File not found).
    ''' </summary>
    <Fact>
    Public Sub AStorageCopyTheServiceRefusesFails()
        ' Requests to the copy endpoint are answered with status 404 and an empty body.
        LocalWeb.Route(Function(r)
                           r.Status = 404
                           Return ""
                       End Function, "http://fileupload.storage.example/api/upload/copyfile")
        ' The exception message names the status as NotFound, the HttpStatusCode name for 404.
        Assert.Contains("Status: NotFound", Assert.ThrowsAny(Of Exception)(Function() SOLMETIAStorage.copyFile("Portfolio9/plan.txt", "Portfolio77/plan.txt", True)).Message)
    End Sub

    ''' <summary>
    ''' The shared folder comes from the settings row, which the code names in lower case
    ''' (systemsetting): the database finds names without regard to case.
    ''' </summary>
    <Fact>
    Public Sub SharedFolderComesFromTheSettingsRow()
        Using db As New AttachmentStandIn()
            db.Answer("SystemSetting", "AttachmentLocation", New Object() {db.SharedFolder})
            ' getFileLocation reads the settings row through this static connection string, so it
            ' must be set first.
            FileAttachment.g_ConnectionString = db.ConnectionString
            Assert.Equal(db.SharedFolder, FileAttachmentExtended.getFileLocation())
        End Using
    End Sub

End Class
