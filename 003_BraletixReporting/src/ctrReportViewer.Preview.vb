' Lets the report viewer show a report in its document viewer and keeps the parameters dock panel
' matched to the parameters toggle button. showreport stores the report, binds it to the viewer,
' hides a fixed set of print-preview commands, opens the panel and then builds the document
' asynchronously.
Imports DevExpress.XtraPrinting

Partial Public Class ctrReportViewer
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Variables "

#End Region

#Region " Properties "


#End Region

#Region " Events "

    Private Sub cmdParameters_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdParameters.CheckedChanged

        If cmdParameters.Checked Then
            pnParameters.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            pnParameters.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If
    End Sub


#End Region
    ''' <summary>
    ''' As an Async Sub it cannot be awaited by callers. A Nothing report is ignored, so the report
    ''' already on screen stays.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Async Sub showreport(rpt As DevExpress.XtraReports.UI.XtraReport)
        If rpt IsNot Nothing Then
            mCurrentReport = rpt

            DocumentViewer1.DocumentSource = mCurrentReport
            ' Checking the button raises CheckedChanged, which shows the panel. The panel is also
            ' made visible directly below, so it opens even when the button was already checked
            ' and no event fires.
            cmdParameters.Checked = True

            ' Visibility Setting
            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(2, PrintingSystemCommand), CommandVisibility.None)
            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(64, PrintingSystemCommand), CommandVisibility.None)
            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(65, PrintingSystemCommand), CommandVisibility.None)
            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(5, PrintingSystemCommand), CommandVisibility.None)
            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(72, PrintingSystemCommand), CommandVisibility.None)

            DocumentViewer1.PrintingSystem.SetCommandVisibility(CType(9, PrintingSystemCommand), CommandVisibility.None)

            pnParameters.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible

            ' The document is built only after the viewer is bound and its commands are set, and
            ' control returns to the caller at this await.
            Await mCurrentReport.CreateDocumentAsync()
        End If
    End Sub
End Class
