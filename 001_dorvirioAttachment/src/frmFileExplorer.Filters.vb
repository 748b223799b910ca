' Drives the portfolio filter panel. Choosing a portfolio shows only the supplier, asset, operator
' and customer sections its bit fields allow, and binds their grids. Each grid's DataTable carries
' a "chk" column. Checked rows are read either as comma-joined ids for the data-layer queries or
' as comma-joined display text written into the matching popup combo when it closes. The asset and
' operator lists are queried with the checked supplier ids, so they are reloaded from the supplier
' grid rather than bound once. The customer list is bound once.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout.Utils

Partial Public Class frmFileExplorer
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Internal"
    ''' <summary>
    ''' Joins the "id" of every row with chk=1 using commas without spaces. For example, checked
    ''' rows with ids 4 and 9 give "4,9". It returns "" when the grid has no data source or no row
    ''' is checked. DataSource must be a DataTable, or the cast throws.
    ''' </summary>
    Private Function getSelectedIds(ByVal gri As DevExpress.XtraGrid.GridControl) As String
        If IsNothing(gri.DataSource) Then Return ""
        Dim orows = DirectCast(gri.DataSource, DataTable).Select("chk=1")
        Dim ret As String = ""
        For Each r In orows
            ret &= IIf(ret.Length > 0, ",", "") & r("id").ToString
        Next
        Return ret
    End Function
#End Region

#Region "Portfolio"

#Region "Supplier"
    Private Sub reloadAssetBySupplier()
        Dim suppliers = getSelectedIds(griSupplier)
        ' The supplier id list may be empty when no supplier is checked; it is passed on as "".
        Dim odt = DAL.FileAttachmentExtended.FileExpoler_List("asset", suppliers)
        griAsset.DataSource = odt
        ' The new table replaces the previous rows and their checks, so the combo's old value is
        ' cleared.
        cboAsset.EditValue = Nothing

        ' Splitting "" or a single id yields one element. So SupplierName shows only for two or
        ' more checked suppliers; for example, "4,9" splits into 2.
        If suppliers.Split(",").Length > 1 Then
            vwAsset.Columns("SupplierName").Visible = True
        Else
            vwAsset.Columns("SupplierName").Visible = False
        End If

    End Sub
#End Region
#Region "Asset"
    Private Sub cboAsset_Closed(sender As Object, e As ClosedEventArgs) Handles cboAsset.Closed
        checkAssetNames()
    End Sub
    Private Sub checkAssetNames()


        Dim strCheckedString As String = ""
        If Not IsNothing(griAsset.DataSource) Then

            Dim dt As DataTable = DirectCast(griAsset.DataSource, DataTable)
            ' Marks all row edits as accepted before the checked rows are read.
            dt.AcceptChanges()
            Dim orows = dt.Select("chk=1")
            For Each r In orows
                ' Builds display text from AssetID joined with ", ". This differs from
                ' getSelectedIds, which uses "id" and a bare comma.
                strCheckedString &= IIf(strCheckedString.Length > 0, ", ", "") & r("AssetID").ToString
            Next
        End If

        cboAsset.Text = strCheckedString
    End Sub

#End Region
#Region "Operator"
    Private Sub reloadOperatorSupplier()
#Region "Operator"
        Dim suppliers = getSelectedIds(griSupplier)
        ' Same flow as the asset reload, but queries the "operator" list and toggles the operator
        ' grid's SupplierName column.
        Dim odt = DAL.FileAttachmentExtended.FileExpoler_List("operator", suppliers)
        griOperator.DataSource = odt
        cboOperator.EditValue = Nothing

        If suppliers.Split(",").Length > 1 Then
            vwOperator.Columns("SupplierName").Visible = True
        Else
            vwOperator.Columns("SupplierName").Visible = False
        End If

#End Region
    End Sub
    Private Sub cboOperator_Closed(sender As Object, e As ClosedEventArgs) Handles cboOperator.Closed
        checkOperatorNames()
    End Sub
    Private Sub checkOperatorNames()


        Dim strCheckedString As String = ""
        If Not IsNothing(griOperator.DataSource) Then

            Dim dt As DataTable = DirectCast(griOperator.DataSource, DataTable)
            dt.AcceptChanges()
            Dim orows = dt.Select("chk=1")
            For Each r In orows
                strCheckedString &= IIf(strCheckedString.Length > 0, ", ", "") & r("name").ToString
            Next
        End If

        cboOperator.Text = strCheckedString
    End Sub

#End Region
#Region "Customer"
    Private Sub bindCustomer()
        ' Loads the unfiltered customer list only on the first call. Later calls keep the existing
        ' table, so earlier checks survive a portfolio change.
        If IsNothing(griCustomer.DataSource) Then
            Dim odt = DAL.FileAttachmentExtended.FileExpoler_List("customer", "")
            griCustomer.DataSource = odt
        End If
    End Sub
    Private Sub cboCustomer_Closed(sender As Object, e As ClosedEventArgs) Handles cboCustomer.Closed
        checkCustomerNames()
    End Sub
    Private Sub checkCustomerNames()

        Dim strCheckedString As String = ""
        If Not IsNothing(griCustomer.DataSource) Then

            Dim dt As DataTable = DirectCast(griCustomer.DataSource, DataTable)
            dt.AcceptChanges()


            Dim orows = dt.Select("chk=1")
            For Each r In orows
                strCheckedString &= IIf(strCheckedString.Length > 0, ", ", "") & r("name").ToString
            Next
        End If

        cboCustomer.Text = strCheckedString
    End Sub

#End Region

#Region "Common Portfolio"
    Private Sub cboPorfolio_EditValueChanged(sender As Object, e As EventArgs) Handles cboPorfolio.EditValueChanged

        ' Nothing changes while the portfolio section is hidden. Otherwise all four sections are
        ' hidden first and then re-shown flag by flag, so a null portfolio leaves them all hidden.
        If Not loPortfolio.Visibility = LayoutVisibility.Never Then
            loSupplier.Visibility = LayoutVisibility.Never
            loAsset.Visibility = LayoutVisibility.Never
            loOperator.Visibility = LayoutVisibility.Never
            loCustomer.Visibility = LayoutVisibility.Never
            If IsNothing(cboPorfolio.EditValue) Then Exit Sub

            If getBitField(cboPorfolio, "allowSupplier") Then
                bindSupplier()
                loSupplier.Visibility = LayoutVisibility.Always
            End If
            If getBitField(cboPorfolio, "allowAsset") Then
                loAsset.Visibility = LayoutVisibility.Always
                ' The asset list is queried only when the supplier section is shown. Otherwise
                ' griAsset keeps whatever table it already had.
                If loSupplier.Visibility = LayoutVisibility.Always Then
                    reloadAssetBySupplier()
                End If

            End If
            If getBitField(cboPorfolio, "allowOperator") Then
                loOperator.Visibility = LayoutVisibility.Always
                If loSupplier.Visibility = LayoutVisibility.Always Then
                    reloadOperatorSupplier()
                End If

            End If
            If getBitField(cboPorfolio, "allowCustomer") Then
                bindCustomer()
                loCustomer.Visibility = LayoutVisibility.Always
            End If
        End If


    End Sub
#End Region

#End Region
#Region "Private Methods"

    ''' <summary>
    ''' Counts only direct LayoutControlItems with Visibility Always. Fixed items keep their MinSize
    ''' width. The stretch items share the remaining group width equally, but never less than 80
    ''' each. For example, a 600-wide group with one fixed item of 120 and three stretch items gives
    ''' (600-120)\3 = 160. Five stretch items in a 300-wide group give 60, which is raised to 80.
    ''' </summary>
    Private Sub UpdateEqualWidths(ByVal group As DevExpress.XtraLayout.LayoutControlGroup)
        Dim visibleItems = group.Items _
        .OfType(Of DevExpress.XtraLayout.LayoutControlItem)() _
        .Where(Function(x) x.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always) _
        .ToList()

        If visibleItems.Count = 0 Then Return

        ' Tách fixed và stretch items
        Dim fixedItems = visibleItems.Where(Function(x) IsFixedWidth(x)).ToList()
        Dim stretchItems = visibleItems.Where(Function(x) Not IsFixedWidth(x)).ToList()
        If stretchItems.Count <> 0 Then
            ' Tính toán width
            Dim totalFixedWidth = fixedItems.Sum(Function(x) x.MinSize.Width)
            Dim availableWidth = group.Width - totalFixedWidth
            Dim equalWidth = Math.Max(80, availableWidth \ stretchItems.Count)

            ' Áp dụng width cho stretch items
            For Each item In stretchItems
                item.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
                item.MinSize = New Size(equalWidth, item.Size.Height)
                item.MaxSize = Size.Empty
            Next
        End If

    End Sub
    Private Function IsFixedWidth(ByVal item As DevExpress.XtraLayout.LayoutControlItem) As Boolean
        ' An item counts as fixed only when its Tag equals "1"; a Nothing Tag means stretch.
        Return item.Tag IsNot Nothing AndAlso item.Tag = "1"
    End Function

#End Region

    Private Sub chkSelectSupplier_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectSupplier.CheckedChanged
        ' Pushes the active in-grid editor value into the row so that later chk=1 selections see
        ' the latest check state.
        vwSupplier.PostEditor()
    End Sub

    Private Sub chkSelectCustomer_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectCustomer.CheckedChanged
        vwCustomer.PostEditor()
    End Sub

    Private Sub chkSelectOperator_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectOperator.CheckedChanged
        vwOperator.PostEditor()
    End Sub

    Private Sub chkSelectAsset_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAsset.CheckedChanged
        vwAsset.PostEditor()
    End Sub
End Class
