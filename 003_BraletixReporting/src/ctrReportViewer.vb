' Shows a report preview in a docked ribbon layout, with a panel that hosts a report control and a
' document viewer that displays a report. The hosted control identifies the current report, while
' the viewer's source and the cached report are cleared together. Resetting clears the viewer
' first and then empties the hosting panel.
Imports Braletix.Library

Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraBars
Imports DevExpress.XtraReports.UI
Imports System.Math
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class ctrReportViewer
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents PrintPreviewRibbonPageGroup5 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents pnParameters As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents cmdParameters As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer


    ''' <summary>
    ''' Returns an empty string when the panel holds no control or when its first control does not
    ''' implement IReport.
    ''' </summary>
    Private Function getCurrentReportID() As String
        If (Me.PanelControl1.Controls.Count = 0) Then
            Return ""
        End If
        ' Only the control at index 0 is checked, and TryCast gives Nothing instead of throwing on
        ' another type.
        Dim vR As IReport = TryCast(Me.PanelControl1.Controls(0), IReport)
        If (Not vR Is Nothing) Then
            Return vR.reportId
        Else
            Return ""
        End If
    End Function

    Private mCurrentReport As DevExpress.XtraReports.UI.XtraReport
    Public Sub clearReport()
        mCurrentReport = Nothing
        ' Detaching the source empties the preview along with the dropped report reference.
        DocumentViewer1.DocumentSource = Nothing
    End Sub


    Public Sub resetMe()
        clearReport()
        ' With the panel emptied, getCurrentReportID takes its zero-count branch and returns an
        ' empty string.
        Me.PanelControl1.Controls.Clear()
    End Sub



End Class
