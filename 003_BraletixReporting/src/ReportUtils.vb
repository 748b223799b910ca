' Shared helpers for reporting screens: one part exports a report or a DataTable to an .xlsx file
' the user picks and offers to open it, the other fills DevExpress editors with months, suppliers
' or asset types. Supplier tables gain an integer SupplierColor column holding an ARGB value taken
' from GlobalApp.SupplierTypeColours. RowStyle reads that column to colour rows in a search lookup
' popup, and DrawItem reads it to colour items in a checked combo list. For the checked combo,
' Popup must run before DrawItem: it stores the table in the list box Tag and attaches DrawItem,
' and CloseUp detaches DrawItem again.
Imports Braletix.Library
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Environment
Imports System.Windows.Forms
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing
Imports System.Diagnostics
Imports DevExpress.XtraReports.UI


Public Class ReportUtils

    ''' <summary>
    ''' A null report exits silently. Errors from the dialog or the export are shown in an error
    ''' message box, not thrown. The open prompt appears only if the file exists after export.
    ''' </summary>
    Public Shared Sub Export(report As DevExpress.XtraReports.UI.XtraReport)
        Try
            If report Is Nothing Then Exit Sub
            Dim diag As New SaveFileDialog
            diag.Filter = "Excel|*.xlsx"
            diag.DefaultExt = "xlsx"
            If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim fileName = diag.FileName
                report.ExportToXlsx(fileName, Nothing)
                If File.Exists(fileName) Then
                    If XtraMessageBox.Show("Would you like to open this file?", "Open File", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Try
                            ' A failure to launch the program associated with .xlsx is ignored, so
                            ' the export still counts as done.
                            System.Diagnostics.Process.Start(fileName)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
            diag = Nothing
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the table through a grid that is built in memory and never shown, so the output
    ''' follows the grid's default export layout.
    ''' </summary>
    Public Shared Sub Export(data As DataTable)
        Try
            If data Is Nothing Then Exit Sub
            Dim diag As New SaveFileDialog
            diag.Filter = "Excel|*.xlsx"
            diag.DefaultExt = "xlsx"
            If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim fileName = diag.FileName
                ' A grid that is not on a form has no BindingContext, so one is supplied.
                ' ForceInitialize makes the columns from PopulateColumns take effect before
                ' ExportToXlsx runs. Using disposes the grid once the file is written.
                Using grid As New DevExpress.XtraGrid.GridControl
                    Dim view As New DevExpress.XtraGrid.Views.Grid.GridView
                    grid.MainView = view
                    grid.BindingContext = New BindingContext()
                    grid.ViewCollection.AddRange({view})
                    view.GridControl = grid
                    view.OptionsPrint.ShowPrintExportProgress = True
                    grid.DataSource = data
                    view.PopulateColumns()
                    grid.ForceInitialize()
                    grid.ExportToXlsx(fileName)
                End Using
                If File.Exists(fileName) Then
                    If XtraMessageBox.Show("Would you like to open this file?", "Open File", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Try
                            System.Diagnostics.Process.Start(fileName)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
            diag = Nothing
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'used for populating the month combox
    Public Shared Sub PopulateMonthCombobox(cbo As ComboBoxEdit)
        ' The items are in calendar order, so index 0 is January and index 11 is December.
        ' DropDownRows equals the item count, so all 12 show without scrolling.
        Dim months = {"01 - January", "02 - February", "03 - March", "04 - April", "05 - May", "06 - June", "07 - July", "08 - August", "09 - September", "10 - October", "11 - November", "12 - December"}
        cbo.Properties.Items.AddRange(months)
        cbo.Properties.DropDownRows = months.Length
    End Sub

    ''' <summary>
    ''' Sets each popup row's text colour from its SupplierColor ARGB integer. A DBNull value keeps
    ''' the default colour, and any failure, such as a missing column, is ignored.
    ''' </summary>
    Private Shared Sub RowStyle(sender As Object, e As RowStyleEventArgs)
        Try
            Dim view As GridView = TryCast(sender, GridView)
            If view Is Nothing Then Exit Sub
            Dim row As DataRowView = view.GetRow(e.RowHandle)
            If row Is Nothing Then Exit Sub
            If Not DBNull.Value.Equals(row("SupplierColor")) Then
                e.Appearance.ForeColor = Color.FromArgb(row("SupplierColor"))
            End If
        Catch
        End Try
    End Sub

    'used for populating the supplier combox
    Public Shared Sub populateSupplierCombox(cbo As SearchLookUpEdit)
        Try
            'Populate Supplier Combo
            Dim data = DAL.SupplierExtended.SelectAllSuppliersBySupplierAndSearch("").Tables(0)
            ' The column is added only when the query result lacks it, so a SupplierColor returned
            ' by the query is kept and then overwritten below.
            If Not data.Columns.Contains("SupplierColor") Then
                Call data.Columns.Add("SupplierColor", GetType(Integer))
            End If

            For Each row As DataRow In data.Rows
                ' If the colour dictionary is null, or has no entry for the row's SupplierTypeID,
                ' the row gets black as ARGB instead.
                If GlobalApp.SupplierTypeColours IsNot Nothing AndAlso GlobalApp.SupplierTypeColours.ContainsKey(row("SupplierTypeID")) Then
                    row("SupplierColor") = GlobalApp.SupplierTypeColours(row("SupplierTypeID")).ToArgb
                Else
                    row("SupplierColor") = Color.Black.ToArgb
                End If
            Next

            ' Row colouring applies only when the popup view is a GridView. Otherwise the data is
            ' still bound, but uncoloured.
            Dim view = TryCast(cbo.Properties.PopupView, GridView)
            If view IsNot Nothing Then
                AddHandler view.RowStyle, AddressOf RowStyle
            End If


            cbo.Properties.DataSource = data
            cbo.Properties.DisplayMember = "Name"
            cbo.Properties.ValueMember = "SupplierID"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'used for populating the supplier combox
    Public Shared Sub populateSupplierCombox(cbo As CheckedComboBoxEdit)
        Try
            'Populate Supplier Combo
            Dim data = DAL.SupplierExtended.SelectAllSuppliersBySupplierAndSearch("").Tables(0)
            If Not data.Columns.Contains("SupplierColor") Then
                Call data.Columns.Add("SupplierColor", GetType(Integer))
            End If

            For Each row As DataRow In data.Rows
                If GlobalApp.SupplierTypeColours IsNot Nothing AndAlso GlobalApp.SupplierTypeColours.ContainsKey(row("SupplierTypeID")) Then
                    row("SupplierColor") = GlobalApp.SupplierTypeColours(row("SupplierTypeID")).ToArgb
                Else
                    row("SupplierColor") = Color.Black.ToArgb
                End If
            Next

            ' The checked list has no row style event, so its items are coloured while drawn. The
            ' draw handler lives only between Popup and CloseUp.
            AddHandler cbo.CloseUp, AddressOf checklistbox_CloseUp
            AddHandler cbo.Popup, AddressOf checklistbox_Popup

            cbo.Properties.DataSource = data
            cbo.Properties.DisplayMember = "Name"
            cbo.Properties.ValueMember = "SupplierID"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Shared Sub checklistbox_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs)
        Try
            ' Finds the list box by a fixed position in the popup's control tree, the first child
            ' of the fourth child. If that layout differs, the cast throws and the exception is
            ' swallowed here, unlike in checklistbox_Popup.
            Dim Listbox = DirectCast(DirectCast(sender, DevExpress.Utils.Win.IPopupControl).PopupWindow.Controls(3).Controls(0), CheckedListBoxControl)
            RemoveHandler Listbox.DrawItem, AddressOf DrawItem
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub checklistbox_Popup(sender As Object, e As EventArgs)

        Dim Listbox = DirectCast(DirectCast(sender, DevExpress.Utils.Win.IPopupControl).PopupWindow.Controls(3).Controls(0), CheckedListBoxControl)
        ' DrawItem receives only the item value, so the bound table is kept in Tag for looking up
        ' the colour.
        Listbox.Tag = DirectCast(sender, CheckedComboBoxEdit).Properties.DataSource
        AddHandler Listbox.DrawItem, AddressOf DrawItem

    End Sub

    Private Shared Sub DrawItem(sender As Object, e As ListBoxDrawItemEventArgs)


        ' Only Int32 items, the SupplierID values, are looked up. Any other item type keeps the
        ' default appearance.
        If (TypeOf e.Item Is Int32) Then
            Try


                Dim Listbox = TryCast(sender, CheckedListBoxControl)
                If Listbox Is Nothing Then Exit Sub

                Dim data = DirectCast(Listbox.Tag, DataTable)

                ' The filter is built by concatenation, for example item 42 gives "SupplierID=42".
                ' Only the first matching row's colour is used.
                Dim rows = data.Select("SupplierID=" & e.Item)

                If rows.Length > 0 Then

                    Dim col = rows(0)("SupplierColor")
                    Dim iCol As Integer = 0
                    ' The value is parsed from its string form, so a DBNull colour fails TryParse
                    ' and leaves the default colour.
                    If col IsNot Nothing AndAlso Int32.TryParse(col.ToString, iCol) Then
                        e.Appearance.ForeColor = Color.FromArgb(iCol)
                    End If
                End If

            Catch ex As Exception

            End Try


        End If

    End Sub


    'used for populating the Asset types combox
    Public Shared Sub populateAssetTypesCombox(cbo As CheckedComboBoxEdit)
        Try
            ' Asset types get no colour column or draw handlers, only the data binding with
            ' MachineName shown and MachineID as the value.
            Dim data = DAL.MachineExtended.SelectAllMachine_NameAndId(True).Tables(0)

            cbo.Properties.DataSource = data
            cbo.Properties.DisplayMember = "MachineName"
            cbo.Properties.ValueMember = "MachineID"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
