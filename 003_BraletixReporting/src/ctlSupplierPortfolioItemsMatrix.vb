' Fills a checked list of supplier types from the data layer when the control loads and checks
' every entry, then builds a report from whatever is still selected. GenerateReport joins the
' selected supplier type IDs into one comma-separated string, asks the data layer for a data set,
' renames its first three tables, fills the report and passes it to the hosting ReportsCenter
' form. That host's wait indicator is shown before the data call and closed afterwards. RunDefault
' and the load button both go through GenerateReport.
Imports Braletix.Library
Imports DevExpress.XtraEditors.Controls

Public Class ctlSupplierPortfolioItemsMatrix
    Implements IReport

#Region " Variables "

    ''' <summary>
    ''' Created once in the constructor and reused for every run, so each GenerateReport refills the
    ''' same instance that the report property returns.
    ''' </summary>
    Dim mReport As rptSupplierPortfolioItemsMatrix

#End Region
#Region " Properties "
    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            ' Fixed key that identifies this report through IReport.
            Return "SupplierPortfolioItemsMatrix"
        End Get
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
        mReport = New rptSupplierPortfolioItemsMatrix()

    End Sub
#Region " Methods "

    Private Sub LoadSupplierType()
        Try
            ' Each row becomes an item whose value is SupplierTypeID and whose text is TypeName,
            ' and those IDs are what GenerateReport later sends on. A null data set or one with no
            ' tables leaves the list empty, but CheckAll still runs.
            Using resultDs = DAL.SupplierType.SelectAllSupplierType()
                If resultDs IsNot Nothing Then
                    If resultDs.Tables.Count > 0 Then
                        For Each row As DataRow In resultDs.Tables(0).Rows
                            checkedSupplierType.Properties.Items.Add(row("SupplierTypeID"), row("TypeName").ToString)
                        Next
                    End If
                End If
            End Using
            ' If the load is succesfull we check all the items
            checkedSupplierType.CheckAll()
        Catch ex As Exception
            ' The error is logged and shown instead of rethrown, so the control still loads with
            ' any items added before the failure.
            Errors.LogError.Write("System error loading supplier type.", "Loading supplier type was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, Errors.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub

    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            ' TryCast yields Nothing when the parent form is not a ReportsCenter, so callers skip
            ' the viewer steps just as they do with no parent at all.
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim reportViewer = getParent()
        Try

            Dim SupplierType As String = String.Empty
            ' Only Unchecked items are skipped, so indeterminate items count as selected. For
            ' example, checked values 2 and 5 give "2,5", and nothing checked sends an empty
            ' string.
            For Each itm As CheckedListBoxItem In checkedSupplierType.Properties.GetItems
                If itm.CheckState <> CheckState.Unchecked Then
                    ' Here we don't need to check the remove empty element since is done previously on operator selection
                    If itm.Value IsNot Nothing Then SupplierType &= IIf(SupplierType.Length > 0, ",", "") & itm.Value.ToString
                End If
            Next

            If reportViewer IsNot Nothing Then
                reportViewer.showWF()
            End If

            Dim reportDs = DAL.OperatorPortfolioExtended.rptSupplierPortfolioItemsMatrixByVal(SupplierType)

            ' Tables are renamed by position, so the data layer must return at least three tables
            ' in this order; fewer makes the indexing throw into the Catch below.
            reportDs.Tables(0).TableName = "TrainingComplianceRegister"
            reportDs.Tables(1).TableName = "PortfolioType"
            reportDs.Tables(2).TableName = "Compliance"

            ' The report is filled before it is shown, so the viewer never receives a report
            ' without data.
            mReport.runreport(reportDs)
            If reportViewer IsNot Nothing Then
                reportViewer.ShowReport(mReport)
            End If
        Catch ex As Exception
            If reportViewer IsNot Nothing Then
                reportViewer.closeWF()
            End If
            Throw ex
        Finally
            If reportViewer IsNot Nothing Then
                reportViewer.closeWF()
            End If
        End Try
    End Sub

#End Region

#Region " Event Handlers "

#End Region


    ''' <summary>
    ''' Fills and checks the supplier type list when the control loads.
    ''' </summary>
    Private Sub ctlSupplierPortfolioItemsMatrix_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadSupplierType()

    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Puts every supplier type back into the selection.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        checkedSupplierType.CheckAll()
    End Sub
End Class
