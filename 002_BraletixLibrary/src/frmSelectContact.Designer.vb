<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectContact
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectContact))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.griSupplierPrimaryContacts = New DevExpress.XtraGrid.GridControl()
        Me.vwSupplierPrimaryContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BaseGridColumn5 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.BaseGridColumn6 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.griSiteAddressContacts = New DevExpress.XtraGrid.GridControl()
        Me.vwSiteAddressContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BaseGridColumn3 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.BaseGridColumn4 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.griCustomerContact = New DevExpress.XtraGrid.GridControl()
        Me.vwCustomerContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BaseGridColumn1 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.BaseGridColumn2 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.txtEmails = New DevExpress.XtraEditors.TextEdit()
        Me.griSupplierContact = New DevExpress.XtraGrid.GridControl()
        Me.vwSupplierContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colOperContactName = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colOperContactNumber = New Braletix.Library.BaseGridColumn(Me.components)
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.btnCancel = New Braletix.Library.BaseButton(Me.components)
        Me.btnOk = New Braletix.Library.BaseButton(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.layoutEmail = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TabbedControlGroup2 = New DevExpress.XtraLayout.TabbedControlGroup()
        Me.LayoutControlGroup_SupplierPrimaryContacts = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup_supplier = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layout_SupplierName = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup_customer = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layout_CustomerName = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup_siteaddress = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layout_SiteAddress = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.layout_SupplierName1 = New DevExpress.XtraLayout.SimpleLabelItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.griSupplierPrimaryContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwSupplierPrimaryContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griSiteAddressContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwSiteAddressContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griCustomerContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwCustomerContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmails.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griSupplierContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwSupplierContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabbedControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup_SupplierPrimaryContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup_supplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layout_SupplierName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup_customer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layout_CustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup_siteaddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layout_SiteAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layout_SupplierName1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.griSupplierPrimaryContacts)
        Me.LayoutControl1.Controls.Add(Me.griSiteAddressContacts)
        Me.LayoutControl1.Controls.Add(Me.griCustomerContact)
        Me.LayoutControl1.Controls.Add(Me.txtEmails)
        Me.LayoutControl1.Controls.Add(Me.griSupplierContact)
        Me.LayoutControl1.Controls.Add(Me.btnCancel)
        Me.LayoutControl1.Controls.Add(Me.btnOk)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(602, 452, 647, 588)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(564, 471)
        Me.LayoutControl1.TabIndex = 7
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'griSupplierPrimaryContacts
        '
        Me.griSupplierPrimaryContacts.Location = New System.Drawing.Point(24, 72)
        Me.griSupplierPrimaryContacts.MainView = Me.vwSupplierPrimaryContact
        Me.griSupplierPrimaryContacts.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.griSupplierPrimaryContacts.Name = "griSupplierPrimaryContacts"
        Me.griSupplierPrimaryContacts.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit4})
        Me.griSupplierPrimaryContacts.Size = New System.Drawing.Size(516, 301)
        Me.griSupplierPrimaryContacts.TabIndex = 48
        Me.griSupplierPrimaryContacts.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwSupplierPrimaryContact})
        '
        'vwSupplierPrimaryContact
        '
        Me.vwSupplierPrimaryContact.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.BaseGridColumn5, Me.BaseGridColumn6, Me.GridColumn7, Me.GridColumn8})
        Me.vwSupplierPrimaryContact.GridControl = Me.griSupplierPrimaryContacts
        Me.vwSupplierPrimaryContact.GroupFormat = "{1}"
        Me.vwSupplierPrimaryContact.Name = "vwSupplierPrimaryContact"
        Me.vwSupplierPrimaryContact.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwSupplierPrimaryContact.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.vwSupplierPrimaryContact.OptionsView.ShowGroupPanel = False
        '
        'BaseGridColumn5
        '
        Me.BaseGridColumn5.Caption = "Name"
        Me.BaseGridColumn5.FieldName = "ContactName"
        Me.BaseGridColumn5.Name = "BaseGridColumn5"
        Me.BaseGridColumn5.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn5.Visible = True
        Me.BaseGridColumn5.VisibleIndex = 1
        Me.BaseGridColumn5.Width = 147
        '
        'BaseGridColumn6
        '
        Me.BaseGridColumn6.Caption = "Number"
        Me.BaseGridColumn6.FieldName = "ContactNumber"
        Me.BaseGridColumn6.Name = "BaseGridColumn6"
        Me.BaseGridColumn6.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn6.TranslationName = "colOperatorNumber"
        Me.BaseGridColumn6.Visible = True
        Me.BaseGridColumn6.VisibleIndex = 3
        Me.BaseGridColumn6.Width = 178
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Email"
        Me.GridColumn7.FieldName = "Email"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 2
        Me.GridColumn7.Width = 168
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "chk"
        Me.GridColumn8.ColumnEdit = Me.RepositoryItemCheckEdit4
        Me.GridColumn8.FieldName = "chk"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn8.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn8.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn8.OptionsColumn.AllowMove = False
        Me.GridColumn8.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn8.OptionsColumn.FixedWidth = True
        Me.GridColumn8.OptionsColumn.ShowCaption = False
        Me.GridColumn8.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn8.OptionsFilter.AllowFilter = False
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 0
        Me.GridColumn8.Width = 29
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'griSiteAddressContacts
        '
        Me.griSiteAddressContacts.Location = New System.Drawing.Point(24, 72)
        Me.griSiteAddressContacts.MainView = Me.vwSiteAddressContact
        Me.griSiteAddressContacts.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.griSiteAddressContacts.Name = "griSiteAddressContacts"
        Me.griSiteAddressContacts.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit3})
        Me.griSiteAddressContacts.Size = New System.Drawing.Size(516, 301)
        Me.griSiteAddressContacts.TabIndex = 47
        Me.griSiteAddressContacts.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwSiteAddressContact})
        '
        'vwSiteAddressContact
        '
        Me.vwSiteAddressContact.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.BaseGridColumn3, Me.BaseGridColumn4, Me.GridColumn5, Me.GridColumn6})
        Me.vwSiteAddressContact.GridControl = Me.griSiteAddressContacts
        Me.vwSiteAddressContact.GroupFormat = "{1}"
        Me.vwSiteAddressContact.Name = "vwSiteAddressContact"
        Me.vwSiteAddressContact.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwSiteAddressContact.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.vwSiteAddressContact.OptionsView.ShowGroupPanel = False
        '
        'BaseGridColumn3
        '
        Me.BaseGridColumn3.Caption = "Name"
        Me.BaseGridColumn3.FieldName = "Name"
        Me.BaseGridColumn3.Name = "BaseGridColumn3"
        Me.BaseGridColumn3.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn3.Visible = True
        Me.BaseGridColumn3.VisibleIndex = 1
        Me.BaseGridColumn3.Width = 147
        '
        'BaseGridColumn4
        '
        Me.BaseGridColumn4.Caption = "Number"
        Me.BaseGridColumn4.FieldName = "Phone"
        Me.BaseGridColumn4.Name = "BaseGridColumn4"
        Me.BaseGridColumn4.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn4.TranslationName = "colOperatorNumber"
        Me.BaseGridColumn4.Visible = True
        Me.BaseGridColumn4.VisibleIndex = 3
        Me.BaseGridColumn4.Width = 178
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Email"
        Me.GridColumn5.FieldName = "Email"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 168
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "chk"
        Me.GridColumn6.ColumnEdit = Me.RepositoryItemCheckEdit3
        Me.GridColumn6.FieldName = "chk"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn6.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn6.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn6.OptionsColumn.AllowMove = False
        Me.GridColumn6.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn6.OptionsColumn.FixedWidth = True
        Me.GridColumn6.OptionsColumn.ShowCaption = False
        Me.GridColumn6.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn6.OptionsFilter.AllowFilter = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 0
        Me.GridColumn6.Width = 29
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'griCustomerContact
        '
        Me.griCustomerContact.Location = New System.Drawing.Point(24, 72)
        Me.griCustomerContact.MainView = Me.vwCustomerContact
        Me.griCustomerContact.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.griCustomerContact.Name = "griCustomerContact"
        Me.griCustomerContact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit2})
        Me.griCustomerContact.Size = New System.Drawing.Size(516, 301)
        Me.griCustomerContact.TabIndex = 46
        Me.griCustomerContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwCustomerContact})
        '
        'vwCustomerContact
        '
        Me.vwCustomerContact.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.BaseGridColumn1, Me.BaseGridColumn2, Me.GridColumn2, Me.GridColumn4})
        Me.vwCustomerContact.GridControl = Me.griCustomerContact
        Me.vwCustomerContact.GroupFormat = "{1}"
        Me.vwCustomerContact.Name = "vwCustomerContact"
        Me.vwCustomerContact.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwCustomerContact.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.vwCustomerContact.OptionsView.ShowGroupPanel = False
        '
        'BaseGridColumn1
        '
        Me.BaseGridColumn1.Caption = "Name"
        Me.BaseGridColumn1.FieldName = "ContactName"
        Me.BaseGridColumn1.Name = "BaseGridColumn1"
        Me.BaseGridColumn1.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn1.Visible = True
        Me.BaseGridColumn1.VisibleIndex = 1
        Me.BaseGridColumn1.Width = 147
        '
        'BaseGridColumn2
        '
        Me.BaseGridColumn2.Caption = "Number"
        Me.BaseGridColumn2.FieldName = "ContactNumber"
        Me.BaseGridColumn2.Name = "BaseGridColumn2"
        Me.BaseGridColumn2.OptionsColumn.AllowEdit = False
        Me.BaseGridColumn2.TranslationName = "colOperatorNumber"
        Me.BaseGridColumn2.Visible = True
        Me.BaseGridColumn2.VisibleIndex = 3
        Me.BaseGridColumn2.Width = 178
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Email"
        Me.GridColumn2.FieldName = "Email"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 2
        Me.GridColumn2.Width = 168
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "chk"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemCheckEdit2
        Me.GridColumn4.FieldName = "chk"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn4.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn4.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn4.OptionsColumn.AllowMove = False
        Me.GridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.OptionsColumn.ShowCaption = False
        Me.GridColumn4.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn4.OptionsFilter.AllowFilter = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 29
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'txtEmails
        '
        Me.txtEmails.Location = New System.Drawing.Point(12, 405)
        Me.txtEmails.Name = "txtEmails"
        Me.txtEmails.Size = New System.Drawing.Size(540, 20)
        Me.txtEmails.StyleController = Me.LayoutControl1
        Me.txtEmails.TabIndex = 45
        '
        'griSupplierContact
        '
        Me.griSupplierContact.Location = New System.Drawing.Point(24, 72)
        Me.griSupplierContact.MainView = Me.vwSupplierContact
        Me.griSupplierContact.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.griSupplierContact.Name = "griSupplierContact"
        Me.griSupplierContact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.griSupplierContact.Size = New System.Drawing.Size(516, 301)
        Me.griSupplierContact.TabIndex = 13
        Me.griSupplierContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwSupplierContact})
        '
        'vwSupplierContact
        '
        Me.vwSupplierContact.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colOperContactName, Me.colOperContactNumber, Me.GridColumn3, Me.GridColumn1})
        Me.vwSupplierContact.GridControl = Me.griSupplierContact
        Me.vwSupplierContact.GroupFormat = "{1}"
        Me.vwSupplierContact.Name = "vwSupplierContact"
        Me.vwSupplierContact.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwSupplierContact.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.vwSupplierContact.OptionsView.ShowGroupPanel = False
        '
        'colOperContactName
        '
        Me.colOperContactName.Caption = "Name"
        Me.colOperContactName.FieldName = "ContactName"
        Me.colOperContactName.Name = "colOperContactName"
        Me.colOperContactName.OptionsColumn.AllowEdit = False
        Me.colOperContactName.Visible = True
        Me.colOperContactName.VisibleIndex = 1
        Me.colOperContactName.Width = 147
        '
        'colOperContactNumber
        '
        Me.colOperContactNumber.Caption = "Number"
        Me.colOperContactNumber.FieldName = "ContactNumber"
        Me.colOperContactNumber.Name = "colOperContactNumber"
        Me.colOperContactNumber.OptionsColumn.AllowEdit = False
        Me.colOperContactNumber.TranslationName = "colOperatorNumber"
        Me.colOperContactNumber.Visible = True
        Me.colOperContactNumber.VisibleIndex = 3
        Me.colOperContactNumber.Width = 178
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Email"
        Me.GridColumn3.FieldName = "Email"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 168
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "chk"
        Me.GridColumn1.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumn1.FieldName = "chk"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn1.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn1.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn1.OptionsColumn.AllowMove = False
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.OptionsColumn.ShowCaption = False
        Me.GridColumn1.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn1.OptionsFilter.AllowFilter = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 29
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(279, 429)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(75, 30)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(75, 30)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 30)
        Me.btnCancel.StyleController = Me.LayoutControl1
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(200, 429)
        Me.btnOk.MaximumSize = New System.Drawing.Size(75, 30)
        Me.btnOk.MinimumSize = New System.Drawing.Size(75, 30)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 30)
        Me.btnOk.StyleController = Me.LayoutControl1
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&OK"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem6, Me.EmptySpaceItem3, Me.EmptySpaceItem1, Me.layoutEmail, Me.TabbedControlGroup2})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(564, 471)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.btnOk
        Me.LayoutControlItem5.Location = New System.Drawing.Point(188, 417)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(79, 34)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btnCancel
        Me.LayoutControlItem6.Location = New System.Drawing.Point(267, 417)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(79, 34)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(346, 417)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(198, 34)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 417)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(188, 34)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'layoutEmail
        '
        Me.layoutEmail.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layoutEmail.AppearanceItemCaption.Options.UseFont = True
        Me.layoutEmail.Control = Me.txtEmails
        Me.layoutEmail.Location = New System.Drawing.Point(0, 377)
        Me.layoutEmail.Name = "layoutEmail"
        Me.layoutEmail.Size = New System.Drawing.Size(544, 40)
        Me.layoutEmail.Text = "Emails:"
        Me.layoutEmail.TextLocation = DevExpress.Utils.Locations.Left
        Me.layoutEmail.TextSize = New System.Drawing.Size(65, 13)
        '
        'TabbedControlGroup2
        '
        Me.TabbedControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.TabbedControlGroup2.Name = "TabbedControlGroup2"
        Me.TabbedControlGroup2.SelectedTabPage = Me.LayoutControlGroup_supplier
        Me.TabbedControlGroup2.Size = New System.Drawing.Size(544, 377)
        Me.TabbedControlGroup2.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup_supplier, Me.LayoutControlGroup_SupplierPrimaryContacts, Me.LayoutControlGroup_customer, Me.LayoutControlGroup_siteaddress})
        '
        'LayoutControlGroup_SupplierPrimaryContacts
        '
        Me.LayoutControlGroup_SupplierPrimaryContacts.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.layout_SupplierName1})
        Me.LayoutControlGroup_SupplierPrimaryContacts.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup_SupplierPrimaryContacts.Name = "LayoutControlGroup_SupplierPrimaryContacts"
        Me.LayoutControlGroup_SupplierPrimaryContacts.Size = New System.Drawing.Size(520, 330)
        Me.LayoutControlGroup_SupplierPrimaryContacts.Text = "Supplier Primary Contacts"
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.griSupplierPrimaryContacts
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(520, 305)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlGroup_supplier
        '
        Me.LayoutControlGroup_supplier.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layout_SupplierName, Me.LayoutControlItem2})
        Me.LayoutControlGroup_supplier.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup_supplier.Name = "LayoutControlGroup_supplier"
        Me.LayoutControlGroup_supplier.Size = New System.Drawing.Size(520, 330)
        Me.LayoutControlGroup_supplier.Text = "Operator Contacts"
        '
        'layout_SupplierName
        '
        Me.layout_SupplierName.AllowHotTrack = False
        Me.layout_SupplierName.AppearanceItemCaption.ForeColor = System.Drawing.Color.Black
        Me.layout_SupplierName.AppearanceItemCaption.Options.UseTextOptions = True
        Me.layout_SupplierName.AppearanceItemCaption.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.layout_SupplierName.Location = New System.Drawing.Point(0, 0)
        Me.layout_SupplierName.MaxSize = New System.Drawing.Size(0, 25)
        Me.layout_SupplierName.MinSize = New System.Drawing.Size(69, 25)
        Me.layout_SupplierName.Name = "layout_SupplierName"
        Me.layout_SupplierName.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 10)
        Me.layout_SupplierName.Size = New System.Drawing.Size(520, 25)
        Me.layout_SupplierName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layout_SupplierName.Text = "[Supplier]"
        Me.layout_SupplierName.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.griSupplierContact
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(520, 305)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlGroup_customer
        '
        Me.LayoutControlGroup_customer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layout_CustomerName, Me.LayoutControlItem1})
        Me.LayoutControlGroup_customer.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup_customer.Name = "LayoutControlGroup_customer"
        Me.LayoutControlGroup_customer.Size = New System.Drawing.Size(520, 330)
        Me.LayoutControlGroup_customer.Text = "Customer Contacts"
        '
        'layout_CustomerName
        '
        Me.layout_CustomerName.AllowHotTrack = False
        Me.layout_CustomerName.CustomizationFormText = "[Supplier]"
        Me.layout_CustomerName.Location = New System.Drawing.Point(0, 0)
        Me.layout_CustomerName.Name = "layout_CustomerName"
        Me.layout_CustomerName.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 10)
        Me.layout_CustomerName.Size = New System.Drawing.Size(520, 25)
        Me.layout_CustomerName.Text = "[Customer]"
        Me.layout_CustomerName.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.griCustomerContact
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(520, 305)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlGroup_siteaddress
        '
        Me.LayoutControlGroup_siteaddress.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layout_SiteAddress, Me.LayoutControlItem3})
        Me.LayoutControlGroup_siteaddress.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup_siteaddress.Name = "LayoutControlGroup_siteaddress"
        Me.LayoutControlGroup_siteaddress.Size = New System.Drawing.Size(520, 330)
        Me.LayoutControlGroup_siteaddress.Text = "Site Address Contacts"
        '
        'layout_SiteAddress
        '
        Me.layout_SiteAddress.AllowHotTrack = False
        Me.layout_SiteAddress.CustomizationFormText = "[Supplier]"
        Me.layout_SiteAddress.Location = New System.Drawing.Point(0, 0)
        Me.layout_SiteAddress.Name = "layout_SiteAddress"
        Me.layout_SiteAddress.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 10)
        Me.layout_SiteAddress.Size = New System.Drawing.Size(520, 25)
        Me.layout_SiteAddress.Text = "[Site Address]"
        Me.layout_SiteAddress.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.griSiteAddressContacts
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(520, 305)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "chk"
        Me.GridColumn9.ColumnEdit = Me.RepositoryItemCheckEdit4
        Me.GridColumn9.FieldName = "chk"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn9.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn9.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn9.OptionsColumn.AllowMove = False
        Me.GridColumn9.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn9.OptionsColumn.FixedWidth = True
        Me.GridColumn9.OptionsColumn.ShowCaption = False
        Me.GridColumn9.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn9.OptionsFilter.AllowFilter = False
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 0
        Me.GridColumn9.Width = 29
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "chk"
        Me.GridColumn10.ColumnEdit = Me.RepositoryItemCheckEdit4
        Me.GridColumn10.FieldName = "chk"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn10.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn10.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn10.OptionsColumn.AllowMove = False
        Me.GridColumn10.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn10.OptionsColumn.FixedWidth = True
        Me.GridColumn10.OptionsColumn.ShowCaption = False
        Me.GridColumn10.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn10.OptionsFilter.AllowFilter = False
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 0
        Me.GridColumn10.Width = 29
        '
        'layout_SupplierName1
        '
        Me.layout_SupplierName1.AllowHotTrack = False
        Me.layout_SupplierName1.AppearanceItemCaption.Options.UseTextOptions = True
        Me.layout_SupplierName1.AppearanceItemCaption.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.layout_SupplierName1.Location = New System.Drawing.Point(0, 0)
        Me.layout_SupplierName1.MaxSize = New System.Drawing.Size(0, 25)
        Me.layout_SupplierName1.MinSize = New System.Drawing.Size(136, 25)
        Me.layout_SupplierName1.Name = "layout_SupplierName1"
        Me.layout_SupplierName1.Size = New System.Drawing.Size(520, 25)
        Me.layout_SupplierName1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layout_SupplierName1.Text = "[Supplier]"
        Me.layout_SupplierName1.TextSize = New System.Drawing.Size(65, 13)
        '
        'frmSelectContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 471)
        Me.Controls.Add(Me.LayoutControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("frmSelectContact.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectContact"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Contacts"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.griSupplierPrimaryContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwSupplierPrimaryContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griSiteAddressContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwSiteAddressContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griCustomerContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwCustomerContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmails.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griSupplierContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwSupplierContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabbedControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup_SupplierPrimaryContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup_supplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layout_SupplierName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup_customer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layout_CustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup_siteaddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layout_SiteAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layout_SupplierName1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOk As BaseButton
    Friend WithEvents btnCancel As BaseButton
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem

    Friend WithEvents griSupplierContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwSupplierContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colOperContactName As BaseGridColumn
    Friend WithEvents colOperContactNumber As BaseGridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents txtEmails As DevExpress.XtraEditors.TextEdit
    Friend WithEvents layoutEmail As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TabbedControlGroup2 As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents LayoutControlGroup_customer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layout_CustomerName As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents LayoutControlGroup_supplier As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layout_SupplierName As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup_siteaddress As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layout_SiteAddress As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents griSiteAddressContacts As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwSiteAddressContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BaseGridColumn3 As BaseGridColumn
    Friend WithEvents BaseGridColumn4 As BaseGridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents griCustomerContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwCustomerContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BaseGridColumn1 As BaseGridColumn
    Friend WithEvents BaseGridColumn2 As BaseGridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents griSupplierPrimaryContacts As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwSupplierPrimaryContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BaseGridColumn5 As BaseGridColumn
    Friend WithEvents BaseGridColumn6 As BaseGridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlGroup_SupplierPrimaryContacts As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents layout_SupplierName1 As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
End Class
