' Drives a monthly asset-utilisation report from a month, a year, checked asset types, checked
' suppliers and an optional single asset. On load, the month and year default to the current ones,
' every supplier and asset type is checked, and the asset list is filled. Changing either checked
' list refills the asset list. The load button validates the inputs, fetches a DataTable through
' MonthlyAssetUtilisation_RunReport, binds it to an rptMonthlyAssetUtilisation and passes it to
' the hosting ReportsCenter form. The export button reuses the last fetched table.
Imports Braletix.Library
Imports Braletix.Library.DAL.SupplierMachineConfigExtended
Public Class ctlMonthlyAssetUtilisation
    Implements IReport

    ''' <summary>
    ''' One report instance is created in the constructor and reused on every run, so each run
    ''' rebinds it.
    ''' </summary>
    Private mReport As rptMonthlyAssetUtilisation
    ''' <summary>
    ''' Holds the rows from the last successful fetch, and export reads from it.
    ''' </summary>
    Private mData As DataTable
    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "MonthlyAssetUtilisation"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mReport = New rptMonthlyAssetUtilisation
    End Sub

    ''' <summary>
    ''' TryCast gives Nothing when the host form is not a ReportsCenter, so every use of the result
    ''' checks for Nothing first.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If MyBase.ParentForm IsNot Nothing Then
            Return TryCast(MyBase.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If

    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Only the first two characters of the month text are read as the month number. For example,
    ''' year text Y with a month item starting "03" gives the first of March of year Y.
    ''' </summary>
    Private Sub GenerateReport()
        Dim parent = getParent()
        Try


            Dim sDate As DateTime
            If IsNumeric(spToYear.Text) Then
                If cboMonth.Text.Length > 0 Then
                    ' Month text shorter than two characters makes Substring throw, and the Catch
                    ' below handles that. An out-of-range month or year makes the DateTime
                    ' constructor throw, which is handled the same way.
                    If IsNumeric(cboMonth.Text.Substring(0, 2)) Then
                        Dim sYear As Integer = CInt(spToYear.Text)
                        Dim sMonthIndex As Integer = CInt(cboMonth.Text.Substring(0, 2))
                        sDate = New DateTime(sYear, sMonthIndex, 1)
                    Else
                        errorProvider.SetError(cboMonth, "System error getting month value.")
                        cboMonth.Focus()
                        Return
                    End If
                Else
                    errorProvider.SetError(cboMonth, "Invalid Month - Please select a month to report on.")
                    cboMonth.Focus()
                    Return
                End If
            Else
                errorProvider.SetError(spToYear, "Invalid Year Value - Please enter a valid Year value.")
                spToYear.Focus()
                Return
            End If
            ' The error markers are cleared only after both inputs have passed validation.
            errorProvider.SetError(cboMonth, String.Empty)
            errorProvider.SetError(spToYear, String.Empty)

            Dim mIDs As String = getSelectedMachineIDs()
            Dim sIDs As String = getSelectedSupplierIDs()
            ' A value of 0 is sent when no single asset is chosen.
            Dim assetId As Int64 = 0
            If cboAsset.EditValue IsNot Nothing Then
                assetId = CLng(cboAsset.EditValue)
            End If
            If parent IsNot Nothing Then
                parent.showWF()
            End If

            mData = MonthlyAssetUtilisation_RunReport(sDate, mIDs, sIDs, assetId)
            ' The table name and DataMember must match, or the report finds no rows to bind.
            mData.TableName = "MonthlyAssetUtilisation"
            ' runreport gets the date before the data source is attached.
            mReport.runreport(sDate)
            mReport.DataSource = mData
            mReport.DataMember = "MonthlyAssetUtilisation"

            If parent IsNot Nothing Then
                parent.ShowReport(mReport)
            End If
        Catch ex As Exception
            If parent IsNot Nothing Then
                parent.closeWF()
            End If
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading operator portfolio.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If parent IsNot Nothing Then
                parent.closeWF()
            End If
        End Try
    End Sub

    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(cboMonth)
        ' SelectedIndex is zero-based, so month 1 maps to index 0. This assumes the list holds the
        ' months in calendar order.
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub BindSuppliers()
        ReportUtils.populateSupplierCombox(cboSupplier)
        cboSupplier.CheckAll()
    End Sub

    Private Sub BindMachine()
        ReportUtils.populateAssetTypesCombox(cboAssetTypes)
        cboAssetTypes.CheckAll()
    End Sub

    ''' <summary>
    ''' Joins the values of every item that is not unchecked with commas. Items with values 4 and 9
    ''' give "4,9", and no selection gives an empty string.
    ''' </summary>
    Private Function getSelectedMachineIDs() As String
        Dim ids As String = ""
        For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboAssetTypes.Properties.GetItems()
            If item.CheckState <> CheckState.Unchecked AndAlso item.Value IsNot Nothing Then
                ids &= IIf(ids.Length > 0, ",", "") & item.Value.ToString()
            End If
        Next
        Return ids
    End Function

    Private Function getSelectedSupplierIDs() As String
        Dim ids As String = ""
        For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboSupplier.Properties.GetItems()
            If item.CheckState <> CheckState.Unchecked AndAlso item.Value IsNot Nothing Then
                ids &= IIf(ids.Length > 0, ",", "") & item.Value.ToString()
            End If
        Next
        Return ids
    End Function

    Private Sub ctlMonthlyAssetUtilisation_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadMonths()
        BindSuppliers()
        BindMachine()
        ' The asset list comes last because it is filtered by the supplier and asset-type
        ' selections made just before it.
        BindAssetsByMachines()

    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Restores the defaults set on load and clears any chosen asset.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString
        cboAssetTypes.CheckAll()
        cboSupplier.CheckAll()
        cboAsset.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' A report is generated only when none exists yet. Otherwise the export uses the last run's
    ''' rows, even if the filters have changed since then.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub

    Private Sub BindAssetsByMachines()
        ' The chosen asset is cleared first, because it may not appear in the refilled list.
        cboAsset.EditValue = Nothing

        Dim selectedMachineIDs As String = getSelectedMachineIDs()
        Dim selectedSupplierIDs As String = getSelectedSupplierIDs()
        Dim assetTbl As DataTable = MonthlyAssetUtilisation_GetAssets(selectedMachineIDs, selectedSupplierIDs)
        Me.cboAsset.Properties.DataSource = assetTbl
    End Sub

    Private Sub cboAssetTypes_EditValueChanged(sender As Object, e As EventArgs) Handles cboAssetTypes.EditValueChanged
        BindAssetsByMachines()
    End Sub


    Private Sub cboSupplier_EditValueChanged(sender As Object, e As EventArgs) Handles cboSupplier.EditValueChanged
        BindAssetsByMachines()
    End Sub

End Class
