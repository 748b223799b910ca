' A user control that builds a price list report. The user picks a parent price list and,
' optionally, one of its child lists. The control fetches that list's rows, binds them to an
' rptPriceList instance and passes the report to the hosting ReportsCenter form for display. On
' load, the parent combo is filled. Each parent change refills the child combo. The report button
' generates the report, and the export button sends the last fetched table, held in mData, to
' ReportUtils.Export.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraCharts
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Braletix.Library.Base
Imports Braletix.Library.Errors

Public Class ctlPriceList

    Implements IReport

    ''' <summary>
    ''' Sentinel ID for the "Select Price List" placeholder entry that heads each combo;
    ''' GenerateReport treats this ID as no selection.
    ''' </summary>
    Private Const _defaultPriceListID As Integer = -1
    Private Const _defaultPriceListName As String = "Select Price List"
    Private mReport As rptPriceList
    Private mData As DataTable

    ''' <summary>
    ''' Combo entry pairing a price list ID with its name; ToString returns the name, so the combo
    ''' displays the name while the ID stays retrievable.
    ''' </summary>
    Private Class PriceItem
        Private _priceListID As Integer = _defaultPriceListID
        Private _listName As String = String.Empty

        Public Sub New(ByVal priceListID As Integer, ByVal listName As String)
            _priceListID = priceListID
            _listName = listName
        End Sub

        Public Overrides Function ToString() As String
            Return _listName
        End Function

        Public ReadOnly Property PriceListID() As Integer
            Get
                Return _priceListID
            End Get
        End Property

        Public ReadOnly Property ListName() As String
            Get
                Return _listName
            End Get
        End Property
    End Class

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "PriceListReport"
        End Get
    End Property
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mReport = New rptPriceList

    End Sub

    Private Sub LoadParentPriceLists()
        Try
            ' The child combo is cleared too, so it holds no entries left over from an earlier
            ' parent.
            Me.cmbParentPriceList.Properties.Items.Clear()
            Me.cmbPriceList.Properties.Items.Clear()

            Dim item As PriceItem = New PriceItem(_defaultPriceListID, _defaultPriceListName)
            cmbParentPriceList.Properties.Items.Add(item)
            ' The placeholder is added and selected before the data call, so it is the first entry
            ' and the default even when no parents are returned.
            cmbParentPriceList.SelectedItem = item

            Dim dt As List(Of PriceList) = PriceListExtended.SelectAllParentsAsListPriceList()
            If dt Is Nothing OrElse dt.Count = 0 Then Return

            For Each i As PriceList In dt
                cmbParentPriceList.Properties.Items.Add(New PriceItem(i.PriceListID, i.ListName))
            Next

            dt = Nothing
        Catch ex As Exception
            ' Errors are reported to the user through LogError and not rethrown, so the Load
            ' handler continues.
            LogError.Write("System error loading parent price lists.", "Loading parent price lists - operation was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub



    ''' <summary>
    ''' Rebuilds the child combo for the current parent selection, always starting with the selected
    ''' placeholder.
    ''' </summary>
    Private Sub LoadChildPriceLists()
        Try
            Me.cmbPriceList.Properties.Items.Clear()

            Dim item As PriceItem = New PriceItem(_defaultPriceListID, _defaultPriceListName)
            cmbPriceList.Properties.Items.Add(item)
            cmbPriceList.SelectedItem = item

            Dim selectedParent As PriceItem = TryCast(Me.cmbParentPriceList.SelectedItem, PriceItem)
            ' TryCast yields Nothing when the parent combo has no selection, for example after the
            ' reset button, and the child combo then keeps only the placeholder.
            If selectedParent Is Nothing Then Return

            Dim dt As List(Of PriceList) = PriceListExtended.SelectAllAsPriceList_ByParentID(selectedParent.PriceListID)
            If dt Is Nothing OrElse dt.Count = 0 Then Return

            For Each i As PriceList In dt
                cmbPriceList.Properties.Items.Add(New PriceItem(i.PriceListID, i.ListName))
            Next

            dt = Nothing
        Catch ex As Exception
            LogError.Write("System error loading child price lists.", "Loading child price lists - operation was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or the form is not a ReportsCenter;
    ''' callers check for Nothing before each use.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If
        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub

    Private Sub GenerateReport()
        Dim parentCenter As ReportsCenter = getParent()
        Try
            Dim selectedItem As PriceItem = TryCast(cmbPriceList.SelectedItem, PriceItem)


            ' The child selection takes precedence, and the parent is the fallback. Example:
            ' parent 5 with child placeholder reports on 5, and parent 5 with child 12 reports on
            ' 12.
            If (selectedItem Is Nothing) OrElse (selectedItem.PriceListID = _defaultPriceListID) Then
                selectedItem = TryCast(cmbParentPriceList.SelectedItem, PriceItem)

                If (selectedItem Is Nothing) OrElse (selectedItem.PriceListID = _defaultPriceListID) Then
                    errorProvider.SetError(cmbParentPriceList, "Please select a price list.")
                    Exit Sub
                End If
            End If

            ' Clears any earlier validation message once a usable ID has been found.
            errorProvider.SetError(cmbParentPriceList, String.Empty)

            If Not parentCenter Is Nothing Then parentCenter.showWF()


            mData = BookingExtended.rptPriceList(selectedItem.PriceListID)
            ' Naming the table lets DataMember refer to it by the same name.
            mData.TableName = "PriceList"

            mReport.DataSource = mData
            mReport.DataMember = mData.TableName

            If Not parentCenter Is Nothing Then parentCenter.ShowReport(mReport)
        Catch ex As Exception
            If Not parentCenter Is Nothing Then parentCenter.closeWF()
            Throw ex
        Finally
            ' Runs on both success and failure, so the wait form is closed either way.
            If Not parentCenter Is Nothing Then parentCenter.closeWF()
        End Try
    End Sub


    Private Sub ctlPriceList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadParentPriceLists()
    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub cmbParentPriceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParentPriceList.SelectedIndexChanged
        LoadChildPriceLists()
    End Sub

    Private Sub cmbPriceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPriceList.SelectedIndexChanged
        ' Depends only on whether the parent combo has a non-null item; the placeholder counts as
        ' one, and GenerateReport performs the real check.
        Me.btnLoadReport.Enabled = Not Me.cmbParentPriceList.SelectedItem Is Nothing
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' Index -1 leaves both combos with no selected item.
        Me.cmbParentPriceList.SelectedIndex = -1
        Me.cmbPriceList.SelectedIndex = -1
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Export uses the most recently generated table; if none exists yet, a report is generated
        ' first from the current selections.
        If mData Is Nothing Then GenerateReport()
        ReportUtils.Export(mData)
    End Sub


End Class
