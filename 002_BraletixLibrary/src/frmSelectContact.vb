' Lets a user pick contacts from up to four checkbox grids: customer contacts, supplier operator
' contacts, supplier primary contacts and site address contacts. The caller sets the IDs, the
' options and, if wanted, Emails before showing the form. OnShown then loads a table for each
' positive ID, adds a Boolean "chk" column, pre-checks rows whose Email appears in the semicolon
' list, and hides the groups whose ID is not positive. Checking or unchecking a row adds or
' removes its address in txtEmails, and without AllowMany it also unchecks the other rows of that
' grid. After OK, the caller reads comma-separated IDs from the Selected properties and the
' address list from Emails.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Views.Base

Public Class frmSelectContact

#Region "private members"
    ''' <summary>
    ''' An ID of zero or below makes OnShown skip loading that table and hide its group.
    ''' </summary>
    Private mCustomerId As Long = 0
    ''' <summary>
    ''' Drives both supplier grids, operator contacts and primary contacts, and both supplier
    ''' labels.
    ''' </summary>
    Private mSupplierID As Long = 0
    Private mSiteAddressID As Long = 0
    ''' <summary>
    ''' When False, checking a row unchecks every other checked row in the same grid only, so each
    ''' of the four grids can still hold one checked row.
    ''' </summary>
    Private mAllowMany As Boolean
    Private mShowEmailTextbox As Boolean
    ''' <summary>
    ''' When True, OK refuses to close until at least one row in any grid is checked.
    ''' </summary>
    Private mRequiredSelection As Boolean
    ''' <summary>
    ''' Each of these tables stays Nothing until its loader runs with a positive ID, and the
    ''' Selected properties return "" while it is Nothing.
    ''' </summary>
    Private mCustomerContacts As DataTable
    Private mOperatorContacts As DataTable
    Private mSiteAddressContact As DataTable
    Private mSupplierPrimaryContacts As DataTable
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The three ID properties and ShowEmailTextbox are read only while the form is being shown, so
    ''' changing them afterwards does not reload or hide anything.
    ''' </summary>
    Public Property CustomerID As Long
        Get
            Return mCustomerId
        End Get
        Set(value As Long)
            mCustomerId = value
        End Set
    End Property

    Public Property SupplierID As Long
        Get
            Return mSupplierID
        End Get
        Set(value As Long)
            mSupplierID = value
        End Set
    End Property

    Public Property SiteAddressId As Long
        Get
            Return mSiteAddressID
        End Get
        Set(value As Long)
            mSiteAddressID = value
        End Set
    End Property

    Public Property AllowMany As Boolean
        Get
            Return mAllowMany
        End Get
        Set(value As Boolean)
            mAllowMany = value
        End Set
    End Property

    Public Property ShowEmailTextbox As Boolean
        Get
            Return mShowEmailTextbox
        End Get
        Set(value As Boolean)
            mShowEmailTextbox = value
        End Set
    End Property

    Public Property RequiredSelection As Boolean
        Get
            Return mRequiredSelection
        End Get
        Set(value As Boolean)
            mRequiredSelection = value
        End Set
    End Property

#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Event handler for OnShown event
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnShown(e As EventArgs)
        ' The loaders run before any group is hidden, and they read txtEmails, so Emails must be
        ' set before the form is shown for the pre-checks to match.
        MyBase.OnShown(e)
        Me.loadCustomerContact()
        Me.loadOperatorContacts()
        Me.loadSupplierPrimaryContacts()
        Me.loadSiteAddressContact()
        ' Hiding the box only affects layout, because rows are still pre-checked from it and check
        ' changes still rewrite it, and Emails still returns it.
        If mShowEmailTextbox = False Then
            Me.layoutEmail.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        ' No table was loaded for a non-positive ID, so the group is hidden rather than shown with
        ' an empty grid.
        If (mCustomerId <= 0) Then
            Me.LayoutControlGroup_customer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        If (mSiteAddressID <= 0) Then
            Me.LayoutControlGroup_siteaddress.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        ' One supplier ID controls two groups, so both are hidden together.
        If (Me.mSupplierID <= 0) Then
            Me.LayoutControlGroup_supplier.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        If (Me.mSupplierID <= 0) Then
            Me.LayoutControlGroup_SupplierPrimaryContacts.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' Function to load Site Address Contacts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loadSiteAddressContact()
        If (Me.mSiteAddressID > 0) Then
            ' Any "chk" column the returned table already has is reused instead of being added
            ' again.
            Me.mSiteAddressContact = DAL.SiteAddressContact.allSiteAddressContacts(mSiteAddressID)

            If Not (Me.mSiteAddressContact.Columns.Contains("chk")) Then
                Me.mSiteAddressContact.Columns.Add("chk", GetType(Boolean))
            End If

            For Each row As DataRow In Me.mSiteAddressContact.Rows
                ' Every flag starts as False rather than DBNull, so CBool in _CellValueChanged and
                ' the "chk=true" filter in the Selected properties always get a Boolean.
                row("chk") = False
            Next
            ' Rows are pre-checked here regardless of ShowEmailTextbox, as in the other three
            ' loaders.
            If txtEmails.Text.Trim.Length > 0 Then
                ' The list is split on ";" with empty entries dropped, so "a@x;b@y;" yields "a@x"
                ' and "b@y".
                Dim EmailArr() As String = Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim rdx() As DataRow = Nothing
                For Each Email As String In EmailArr
                    ' Quotes are doubled so that an address containing an apostrophe still forms a
                    ' valid filter. The match is on the whole Email value, so every row sharing an
                    ' address gets checked.
                    rdx = Me.mSiteAddressContact.Select("Email='" & Email.Replace("'", "''") & "'")
                    If rdx.Length > 0 Then
                        For Each row In rdx
                            row("chk") = True

                        Next
                    End If
                Next
            End If
            ' Accepting makes the pre-set flags the unchanged baseline before the table is bound
            ' to the grid.
            Me.mSiteAddressContact.AcceptChanges()
            Me.griSiteAddressContacts.DataSource = Me.mSiteAddressContact
            Me.layout_SiteAddress.Text = String.Format("Site Address: {0}", DAL.SiteAddress.SelectSiteAddress(Me.mSiteAddressID).Name)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as loadSiteAddressContact for the customer grid, and the ids are read
    ''' later from CustomerContactId.
    ''' </summary>
    Private Sub loadCustomerContact()
        If (Me.mCustomerId > 0) Then
            Me.mCustomerContacts = DAL.CustomerExtended.SelectAllCustomerContactsByCustomer(Me.mCustomerId, 0L)

            If Not (Me.mCustomerContacts.Columns.Contains("chk")) Then
                Me.mCustomerContacts.Columns.Add("chk", GetType(Boolean))
            End If

            For Each row As DataRow In Me.mCustomerContacts.Rows
                row("chk") = False
            Next
            If txtEmails.Text.Trim.Length > 0 Then
                Dim EmailArr() As String = Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim rdx() As DataRow = Nothing
                For Each Email As String In EmailArr
                    rdx = Me.mCustomerContacts.Select("Email='" & Email.Replace("'", "''") & "'")
                    If rdx.Length > 0 Then
                        For Each row In rdx
                            row("chk") = True

                        Next
                    End If
                Next
            End If
            Me.mCustomerContacts.AcceptChanges()
            Me.griCustomerContact.DataSource = Me.mCustomerContacts
            Me.layout_CustomerName.Text = String.Format("Customer: {0}", DAL.Customer.SelectCustomer(Me.mCustomerId).Name)
        End If
    End Sub

    ''' <summary>
    ''' Function to load Operator Contacts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loadOperatorContacts()
        If (Me.mSupplierID > 0) Then
            ' Ids are read later from the SupplierContactId column of this table.
            Me.mOperatorContacts = DAL.SupplierContactExtended.getAllOperatorContact(Me.mSupplierID, "")

            If Not (Me.mOperatorContacts.Columns.Contains("chk")) Then
                Me.mOperatorContacts.Columns.Add("chk", GetType(Boolean))
            End If

            For Each row As DataRow In Me.mOperatorContacts.Rows
                row("chk") = False
            Next
            If txtEmails.Text.Trim.Length > 0 Then
                Dim EmailArr() As String = Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim rdx() As DataRow = Nothing
                For Each Email As String In EmailArr
                    rdx = Me.mOperatorContacts.Select("Email='" & Email.Replace("'", "''") & "'")
                    If rdx.Length > 0 Then
                        For Each row In rdx
                            row("chk") = True

                        Next
                    End If
                Next
            End If
            Me.mOperatorContacts.AcceptChanges()
            Me.griSupplierContact.DataSource = Me.mOperatorContacts
            ' This loader and loadSupplierPrimaryContacts both set the supplier labels, so with a
            ' supplier ID the name is fetched twice.
            Me.showSupplierName()
        End If
    End Sub

    Private Sub loadSupplierPrimaryContacts()
        If Me.mSupplierID > 0 Then
            ' Ids are read later from this table's "Id" column.
            Me.mSupplierPrimaryContacts = DAL.Contacts.getLinkObject("SupplierLink", Me.mSupplierID, LinkType.Supplier)
            If Not Me.mSupplierPrimaryContacts.Columns.Contains("chk") Then
                Me.mSupplierPrimaryContacts.Columns.Add("chk", GetType(Boolean))
            End If
            For Each r As DataRow In Me.mSupplierPrimaryContacts.Rows
                r("chk") = False
            Next
            If Me.txtEmails.Text.Trim.Length > 0 Then
                Dim EmailArr() As String = Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim rdx() As DataRow = Nothing
                For Each Email As String In EmailArr
                    rdx = Me.mSupplierPrimaryContacts.Select("Email='" + Email.Replace("'", "''") + "'")
                    If rdx.Length > 0 Then
                        For Each r As DataRow In rdx
                            r("chk") = True
                        Next
                    End If
                Next
            End If
            Me.mSupplierPrimaryContacts.AcceptChanges()
            Me.griSupplierPrimaryContacts.DataSource = Me.mSupplierPrimaryContacts
            Me.showSupplierName()
        End If
    End Sub

    ''' <summary>
    ''' Gives the operator-contact label and the primary-contact label the same "Supplier: name"
    ''' text.
    ''' </summary>
    Private Sub showSupplierName()
        Me.layout_SupplierName.Text = String.Format("Supplier: {0}", DAL.Supplier.SelectSupplier(Me.mSupplierID).Name)
        Me.layout_SupplierName1.Text = Me.layout_SupplierName.Text
    End Sub

#End Region

#Region "Private Methods"

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves the check flags in place, so the Selected properties still report them if
        ' the caller reads them anyway.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Read only property to return the selected contact ids
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedCustomerContactIds As String
        Get
            If Me.mCustomerContacts Is Nothing Then Return ""

            ' For example, checked rows with CustomerContactId 5 and 9 give "5,9", and no checked
            ' rows give "".
            Dim selids As String = ""
            For Each row As DataRow In Me.mCustomerContacts.Select("chk=true")
                selids &= IIf(selids.Length > 0, ",", "") & row("CustomerContactId").ToString
            Next

            Return selids
        End Get
    End Property

    ''' <summary>
    ''' Read only property to return the selected contact ids
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedSupplierContactIds As String
        Get
            If Me.mOperatorContacts Is Nothing Then Return ""

            Dim selids As String = ""
            ' Same joining as SelectedCustomerContactIds, but it takes SupplierContactId.
            For Each row As DataRow In Me.mOperatorContacts.Select("chk=true")
                selids &= IIf(selids.Length > 0, ",", "") & row("SupplierContactId").ToString
            Next

            Return selids
        End Get
    End Property

    'Get selected supplier primary contacts
    Public ReadOnly Property SelectedSupplierPrimaryContactIds As String
        Get
            If Me.mSupplierPrimaryContacts Is Nothing Then Return ""
            Dim selids As String = ""
            ' Same joining as the other Selected properties, but it takes the "Id" column.
            For Each r As DataRow In Me.mSupplierPrimaryContacts.Select("chk=true")
                selids &= IIf(selids.Length > 0, ",", "") & r("Id").ToString
            Next
            Return selids
        End Get
    End Property

    Public ReadOnly Property SelectedSiteAddressContactIds As String
        Get
            If Me.mSiteAddressContact Is Nothing Then Return ""

            Dim selids As String = ""
            ' Same joining, but it takes the contactid column of the site address table.
            For Each row As DataRow In Me.mSiteAddressContact.Select("chk=true")
                selids &= IIf(selids.Length > 0, ",", "") & row("contactid").ToString
            Next
            Return selids
        End Get

    End Property


    Public Property Emails As String
        Get
            ' The getter trims, while the setter stores the value as given, and the loaders trim
            ' again when they read it.
            Return Me.txtEmails.Text.Trim
        End Get
        Set(value As String)
            Me.txtEmails.Text = value
        End Set
    End Property


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' CloseEditor and PostEditor push any checkbox still being edited into its row before the
        ' Selected properties filter on "chk=true". Each grid is handled only if its table was
        ' loaded.
        If Not Me.mOperatorContacts Is Nothing Then
            Me.vwSupplierContact.CloseEditor()
            Me.vwSupplierContact.PostEditor()
            Me.mOperatorContacts.AcceptChanges()
        End If
        If Not Me.mCustomerContacts Is Nothing Then
            Me.vwCustomerContact.CloseEditor()
            Me.vwCustomerContact.PostEditor()
            Me.mCustomerContacts.AcceptChanges()
        End If
        If Not Me.mSiteAddressContact Is Nothing Then
            Me.vwSiteAddressContact.CloseEditor()
            Me.vwSiteAddressContact.PostEditor()
            Me.mSiteAddressContact.AcceptChanges()
        End If
        If Not Me.mSupplierPrimaryContacts Is Nothing Then
            Me.vwSupplierPrimaryContact.CloseEditor()
            Me.vwSupplierPrimaryContact.PostEditor()
            Me.mSupplierPrimaryContacts.AcceptChanges()
        End If

        ' Any single checked row in any grid satisfies the rule. Grids that were never loaded
        ' contribute "" here.
        If (Me.mRequiredSelection) AndAlso (Me.SelectedCustomerContactIds.Length = 0 AndAlso Me.SelectedSiteAddressContactIds.Length = 0 AndAlso Me.SelectedSupplierContactIds.Length = 0 AndAlso Me.SelectedSupplierPrimaryContactIds.Length = 0) Then
            XtraMessageBox.Show("Please select a contact", "Invalid", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Returns without setting DialogResult, so the form stays open with its checks kept.
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub RepositoryItemCheckEdit1_CheckedChanged(sender As Object, e As EventArgs) Handles RepositoryItemCheckEdit1.CheckedChanged
        ' Posting at once writes the click into the row, so CellValueChanged, and with it the
        ' unchecking and email sync, runs at the click rather than when the cell loses focus.
        Me.vwSupplierContact.PostEditor()
    End Sub

    Private Sub RepositoryItemCheckEdit2_CheckedChanged(sender As Object, e As EventArgs) Handles RepositoryItemCheckEdit2.CheckedChanged
        Me.vwCustomerContact.PostEditor()
    End Sub
    Private Sub RepositoryItemCheckEdit3_CheckedChanged(sender As Object, e As EventArgs) Handles RepositoryItemCheckEdit3.CheckedChanged
        Me.vwSiteAddressContact.PostEditor()
    End Sub
    Private Sub RepositoryItemCheckEdit4_CheckedChanged(sender As Object, e As EventArgs) Handles RepositoryItemCheckEdit4.CheckedChanged
        Me.vwSupplierPrimaryContact.PostEditor()
    End Sub


    Private Sub _CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles vwSupplierContact.CellValueChanged, vwCustomerContact.CellValueChanged, vwSiteAddressContact.CellValueChanged, vwSupplierPrimaryContact.CellValueChanged
        ' One handler serves all four views, so the view comes from the sender and the work stays
        ' within that grid.
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = sender
        Dim row As DataRow = view.GetDataRow(e.RowHandle)

        ' Runs only when the changed row is now checked and only one row per grid is allowed.
        If row IsNot Nothing AndAlso CBool(row("chk")) AndAlso Not (mAllowMany) Then
            'Uncheck all other contacts
            Dim otherrow As DataRow
            ' Walks row handles 0 to RowCount - 1 and skips the handle that raised the event.
            For cnt As Integer = 0 To view.RowCount - 1
                If cnt <> e.RowHandle Then
                    otherrow = view.GetDataRow(cnt)
                    If otherrow IsNot Nothing AndAlso CBool(otherrow("chk")) Then
                        ' The value is set through the view, so CellValueChanged runs for that
                        ' row and removes its address from txtEmails.
                        view.SetRowCellValue(cnt, "chk", False)
                        ' Makes the cleared flag the row's new baseline.
                        otherrow.AcceptChanges()
                    End If
                End If
            Next
        End If
        ' The email sync runs for every value change, including the unchecks made by the loop
        ' above.
        If row IsNot Nothing Then
            Dim EmailStr As String = ""
            ' A DBNull or empty Email leaves txtEmails untouched whether the row is checked or
            ' unchecked.
            If Not System.DBNull.Value.Equals(row("Email")) Then
                EmailStr = row("Email").ToString
            End If
            If EmailStr.Length > 0 Then
                If Not CBool(row("chk")) Then
                    If Me.txtEmails.Text.Trim.Length > 0 Then
                        ' Keeps every entry other than the address and drops the empty ones. For
                        ' example, "a@x;;b@y" with a@x unchecked gives "b@y".
                        Dim EmailArr As String() = Array.FindAll(Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries), Function(s) s.Trim <> EmailStr.Trim)
                        ' The kept entries are rejoined with ";" and the result is written back to
                        ' the textbox.
                        Dim str = String.Join(";", EmailArr).Trim
                        If str.StartsWith(";") Then str = str.Substring(1)
                        If str.EndsWith(";") Then str = str.Substring(0, str.Length - 1)
                        Me.txtEmails.Text = str
                    End If
                Else
                    ' An address counts as present only if an entry equals it; otherwise it is
                    ' appended.
                    If Array.FindIndex(Me.txtEmails.Text.Split(";"c), Function(s) s.Trim = EmailStr.Trim) < 0 Then
                        ' Always appends with a separator, so empty text becomes ";a@x". The split
                        ' below drops the empty entry and gives "a@x".
                        Me.txtEmails.Text = Me.txtEmails.Text + ";" + EmailStr
                        Dim EmailArr As String() = Me.txtEmails.Text.Trim.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim str = String.Join(";", EmailArr)
                        If str.StartsWith(";") Then str = str.Substring(1)
                        If str.EndsWith(";") Then str = str.Substring(0, str.Length - 1)
                        Me.txtEmails.Text = str
                    End If
                End If
            End If
        End If

    End Sub

#End Region


End Class
