Imports _dorvirio.Attachment
Imports _dorvirio.Attachment.DAL.FileLocations

<Collection("SQL stand-in")>
Public Class frmFileExplorerTests

    <Fact>
    Public Sub SearchShowsTheResultAndASecondSearchRuns()
        Using db As New AttachmentStandIn()
            db.Answer("spFileExplorer.status", "id:Int32,name", New Object() {-1, "All"})
            db.Answer("spFileExplorer.source", "id:Int32,name", New Object() {-1, "All"})
            db.Answer("spFileExplorer.porfolio_source", "id:Int32,name", New Object() {-1, "All"})
            Dim found = New Object() {7L, 9, 9L, "a.pdf", "a", DateTime.Today, False, True, False, False, DBNull.Value, 1D, 999}
            db.Answer("spFileExplorer.search", AttachmentStandIn.AttachmentColumns, found, found.Clone())
            Using form As New frmFileExplorer(3, db.SharedFolder, db.ConnectionString, FileLocationTypes.SharedServerFolder, Nothing)
                form.Show()
                FormSteps.Pump(Function() form.cboStatus.Properties.DataSource IsNot Nothing)
                form.LoadFiles()
                FormSteps.Pump(Function() TypeOf form.griAttachments.DataSource Is DataTable AndAlso CType(form.griAttachments.DataSource, DataTable).Rows.Count = 2)

                db.Answer("spFileExplorer.search", AttachmentStandIn.AttachmentColumns, found)
                form.LoadFiles()
                FormSteps.Pump(Function() CType(form.griAttachments.DataSource, DataTable).Rows.Count = 1)
                Assert.Equal("a.pdf", CType(form.griAttachments.DataSource, DataTable).Rows(0)("Name"))
            End Using
        End Using
    End Sub

End Class
