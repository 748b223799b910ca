Imports _dorvirio.Attachment
Imports _dorvirio.Attachment.DAL.FileLocations

<Collection("SQL stand-in")>
Public Class frmFileExplorerTests

    <Fact>
    Public Sub SearchShowsTheResultAndASecondSearchRuns()
        Using db As New AttachmentStandIn()
            ' These are canned answers for the status, source and portfolio-source lookups, each a
            ' single row with id -1. The wait for a data source on cboStatus below depends on
            ' them.
            db.Answer("spFileExplorer.status", "id:Int32,name", New Object() {-1, "All"})
            db.Answer("spFileExplorer.source", "id:Int32,name,allowPeriod:Boolean,allowRef:Boolean,refLabel", New Object() {-1, "All", True, True, "Ref.:"})
            db.Answer("spFileExplorer.porfolio_source", "id:Int32,name", New Object() {-1, "All"})
            ' This is one attachment row in the column order of AttachmentColumns. Its date is
            ' today at 15:30 so that the grid's time format can be checked, and the DBNull is its
            ' SignOffTemplateId value.
            Dim found = New Object() {7L, 9, 9L, "insurance-2025.pdf", "Certificate of currency", DateTime.Today.AddHours(15.5), False, True, False, False, DBNull.Value, 1D, 999}
            ' The first search answers with two copies of the same row, so the grid is expected to
            ' bind two rows.
            db.Answer("spFileExplorer.search", AttachmentStandIn.AttachmentColumns, found, found.Clone())
            Using form As New frmFileExplorer(3, db.SharedFolder, db.ConnectionString, FileLocationTypes.SharedServerFolder, Nothing)
                form.Show()
                ' LoadFiles is only called once the status combo has a data source, so the lookups
                ' are read before the search.
                FormSteps.Pump(Function() form.cboStatus.Properties.DataSource IsNot Nothing)
                ' The grid is polled until a DataTable with two rows is bound, rather than checked
                ' right after LoadFiles.
                form.LoadFiles()
                FormSteps.Pump(Function() TypeOf form.griAttachments.DataSource Is DataTable AndAlso CType(form.griAttachments.DataSource, DataTable).Rows.Count = 2)
                ' An afternoon upload shows its time on the 24-hour clock.
                Assert.EndsWith(" 15:30:00", CStr(form.griAttachments.Rows(0).Cells("colAttachDate").FormattedValue))
                ' Without the preview the grid takes the room of the preview and of the hidden filters; filters that do
                ' not fit keep their size, the layout scrolling.
                form.chkShowPreview.Checked = False
                FormSteps.Pump(Function() Not form.Panel1.Visible)
                ' With the preview hidden, the grid must be at most the client width of the layout
                ' control and no more than 30 pixels narrower.
                Assert.InRange(form.griAttachments.Width, form.LayoutControl1.ClientSize.Width - 30, form.LayoutControl1.ClientSize.Width)
                ' The form is narrowed to 800 wide. The wait ends once the layout control is
                ' narrower than that, and the date editors must still be 115 and 109 wide.
                form.Width = 800
                FormSteps.Pump(Function() form.LayoutControl1.Width < 800)
                Assert.Equal({115, 109}, {form.dtFrom.Width, form.dtTo.Width})

                ' The search answer is replaced by a single row, which checks that a second
                ' LoadFiles runs a new search and rebinds instead of keeping the earlier two rows.
                db.Answer("spFileExplorer.search", AttachmentStandIn.AttachmentColumns, found)
                form.LoadFiles()
                FormSteps.Pump(Function() CType(form.griAttachments.DataSource, DataTable).Rows.Count = 1)
                ' The Name column of the bound table carries the file name, the fourth value of
                ' the canned row.
                Assert.Equal("insurance-2025.pdf", CType(form.griAttachments.DataSource, DataTable).Rows(0)("Name"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Signable ticked in the grid is saved, as the ribbon's Signable is, also when the search gives
    ''' no sign-off template column.
    ''' </summary>
    <Fact>
    Public Sub SignableTickedInTheGridIsSavedWithoutATemplateColumn()
        Using db As New AttachmentStandIn()
            ' AttachmentColumns loses its SignOffTemplateId entry and the row loses the matching
            ' DBNull, so the grid's data has no template column at all.
            db.Answer("spFileExplorer.search", AttachmentStandIn.AttachmentColumns.Replace(",SignOffTemplateId:Int64", ""), New Object() {7L, 9, 9L, "insurance-2025.pdf", "Certificate of currency", DateTime.Today, False, True, False, False, 1D, 999})
            Using form As New frmFileExplorer(3, db.SharedFolder, db.ConnectionString, FileLocationTypes.SharedServerFolder, Nothing)
                form.Show()
                form.LoadFiles()
                FormSteps.Pump(Function() TypeOf form.griAttachments.DataSource Is DataTable AndAlso CType(form.griAttachments.DataSource, DataTable).Rows.Count = 1)
                form.griAttachments.CurrentCell = form.griAttachments.Rows(0).Cells("GridColumn4")
                form.vwAttachments.SetRowCellValue(0, "isSignable", True)
                ' The tick is expected to be saved at once as one spFileAttachment call, keyed by
                ' the row's Id 7, with mode isSignable and the new bit value.
                Assert.Contains("spFileAttachment @Id=7 @bitfield=True @mode=isSignable", db.Executed)
            End Using
        End Using
    End Sub

End Class
