''' <summary>
''' A form that lists report groups in a grid and previews the report in whichever row has focus.
''' When the form is shown it loads the report table, binds it to the grid and expands all groups.
''' After that, each focus move, row count change or data source change reruns the preview for the
''' focused row. Typing in the find box filters the grid, which can change the row count and so
''' trigger a new preview. The wait-form helpers show or close the splash wait form, and RunReport
''' closes it after every attempt.
''' </summary>
Public Class ReportsCenter

    ''' <summary>
    ''' Holds the table last bound to the grid; it is assigned only in LoadReportsGroups.
    ''' </summary>
    Dim mReports As DataTable = Nothing

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub LoadReportsGroups()
        Try
            mReports = Braletix.Library.DAL.ReportGroup.getReports
            griReports.DataSource = mReports
            vwReport.ExpandAllGroups()
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message,
                      "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub ShowReport(ByVal rpt As DevExpress.XtraReports.UI.XtraReport)
        ctrPreview1.showreport(rpt)
    End Sub

    Private Sub RunReport()
        Try
            Dim reportRow As DataRow = vwReport.GetDataRow(vwReport.FocusedRowHandle)
            ' A negative handle (a group row, or no focused row) or a missing data row clears the
            ' preview instead of running a report.
            If reportRow Is Nothing OrElse vwReport.FocusedRowHandle < 0 Then
                ctrPreview1.resetMe()
                Exit Sub
            End If
            ctrPreview1.showreport(reportRow("reportid").ToString())
        Catch ex As Exception
            closeWF()
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading report.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' closeWF checks visibility first, so calling it again here after the Catch block does
            ' nothing extra.
            closeWF()
        End Try

    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' Binding the grid here raises DataSourceChanged, which previews the first focused row.
        LoadReportsGroups()
        txtFind.Focus()
    End Sub

    Public Sub showWF()
        Try
            ' The check stops a second ShowWaitForm call while one is already open; any error is
            ' ignored.
            If SplashScreenManager1.IsSplashFormVisible = False Then
                SplashScreenManager1.ShowWaitForm()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub closeWF()
        Try
            If SplashScreenManager1.IsSplashFormVisible = True Then
                SplashScreenManager1.CloseWaitForm()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub setWaitFormDescription(ByVal desc As String)
        SplashScreenManager1.SetWaitFormDescription(desc)
    End Sub

    Public Sub setWaitFormCaption(ByVal desc As String)
        SplashScreenManager1.SetWaitFormCaption(desc)
    End Sub

    Private Sub txtFind_EditValueChanged(sender As Object, e As EventArgs) Handles txtFind.EditValueChanged
        ' Blank or whitespace-only text clears the filter; otherwise the untrimmed text is
        ' applied.
        If txtFind.Text.Trim.Length = 0 Then
            vwReport.ClearFindFilter()
        Else
            vwReport.ApplyFindFilter(txtFind.Text)
        End If

    End Sub

    Private Sub vwReport_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles vwReport.FocusedRowChanged
        RunReport()
    End Sub

    Private Sub vwReport_RowCountChanged(sender As Object, e As EventArgs) Handles vwReport.RowCountChanged
        RunReport()
    End Sub

    Private Sub vwReport_DataSourceChanged(sender As Object, e As EventArgs) Handles vwReport.DataSourceChanged
        RunReport()
    End Sub

End Class
