Imports _dorvirio.Attachment

Public Class ctrPreviewTests

    <Fact>
    Public Sub TextFileShowsItsFirst58LinesAsAPdf()
        Using db As New AttachmentStandIn(), preview As New ctrPreview()
            Dim log = Path.Combine(db.Folder, "import.log")
            File.WriteAllLines(log, Enumerable.Range(1, 60).Select(Function(i) String.Format("row {0:000}", i)))
            preview.LoadFile(log)
            Assert.True(preview.PdfViewer1.Visible)
            ' The text that is shown is read from the first child control of the viewer.
            Dim shown = preview.PdfViewer1.Controls(0).Text
            Assert.Contains("row 001", shown)
            Assert.Contains("row 058", shown)
            Assert.DoesNotContain("row 059", shown)
        End Using
    End Sub

End Class
