Partial Class PortfolioForm
    Inherits BaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        cmdSave = New BaseButton(components)
        LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        ctrAudit1 = New ctrAudit()
        cboCompetencies = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        chkIsHide = New BaseCheckEdit(components)
        chkIsPublic = New BaseCheckEdit(components)
        cboBroker = New DevExpress.XtraEditors.LookUpEdit()
        cboLabels = New DevExpress.XtraEditors.TokenEdit()
        txtBrokerCompanyName = New DevExpress.XtraEditors.TextEdit()
        txtBrokerPhone = New DevExpress.XtraEditors.TextEdit()
        txtBrokerEmail = New DevExpress.XtraEditors.TextEdit()
        txtBrokerName = New DevExpress.XtraEditors.TextEdit()
        cboMachine = New DevExpress.XtraEditors.GridLookUpEdit()
        glueGVMachinesDelivery = New DevExpress.XtraGrid.Views.Grid.GridView()
        colSupplierMachineConfigID = New BaseGridColumn(components)
        colSupplierMachineID = New BaseGridColumn(components)
        colMachineID1 = New BaseGridColumn(components)
        colMachineName = New BaseGridColumn(components)
        colAssetID = New BaseGridColumn(components)
        colMakeName = New BaseGridColumn(components)
        colModelName = New BaseGridColumn(components)
        colYear = New BaseGridColumn(components)
        cboOperator = New DevExpress.XtraEditors.LookUpEdit()
        chkArchive = New BaseCheckEdit(components)
        griUser = New DevExpress.XtraGrid.GridControl()
        vwUser = New DevExpress.XtraGrid.Views.Grid.GridView()
        GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        chkAllowUser = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        colName = New BaseGridColumn(components)
        colIdentifier = New BaseGridColumn(components)
        chkPrivate = New BaseCheckEdit(components)
        memoNotes = New DevExpress.XtraEditors.MemoEdit()
        dateObtained = New DevExpress.XtraEditors.DateEdit()
        checkBookingReminder = New BaseCheckEdit(components)
        checkReceiveSMS = New BaseCheckEdit(components)
        dateExpiry = New DevExpress.XtraEditors.DateEdit()
        cboPortfolioType = New DevExpress.XtraEditors.ComboBoxEdit()
        cmdSaveAndKeep = New BaseButton(components)
        FileAttachment1 = New _dorvirio.Attachment.ctrFileAttachment()
        btnCancel = New BaseButton(components)
        memoDescription = New DevExpress.XtraEditors.MemoEdit()
        txtName = New DevExpress.XtraEditors.TextEdit()
        txtIdentifier = New DevExpress.XtraEditors.TextEdit()
        LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        tabDetail = New DevExpress.XtraLayout.TabbedControlGroup()
        groupDetail = New DevExpress.XtraLayout.LayoutControlGroup()
        LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        layoutOperator = New DevExpress.XtraLayout.LayoutControlItem()
        layoutMachine = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        loBroker = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        tabBrokerDetail = New DevExpress.XtraLayout.LayoutControlGroup()
        LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        layoutGroupAttachment = New DevExpress.XtraLayout.LayoutControlGroup()
        LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        tabAudit = New DevExpress.XtraLayout.LayoutControlGroup()
        LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        layoutSaveAndKeep = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(components)
        CType(LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        LayoutControl1.SuspendLayout()
        CType(cboCompetencies.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(chkIsHide.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(chkIsPublic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cboBroker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cboLabels.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtBrokerCompanyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtBrokerPhone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtBrokerEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtBrokerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cboMachine.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(glueGVMachinesDelivery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cboOperator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(chkArchive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(griUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(vwUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(chkAllowUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(chkPrivate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(memoNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dateObtained.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dateObtained.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(checkBookingReminder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(checkReceiveSMS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dateExpiry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dateExpiry.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cboPortfolioType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(memoDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtIdentifier.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(tabDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(groupDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(layoutOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(layoutMachine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(loBroker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(tabBrokerDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(layoutGroupAttachment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(tabAudit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(layoutSaveAndKeep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' cmdSave
        ' 
        cmdSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        cmdSave.Location = New System.Drawing.Point(7, 544)
        cmdSave.Name = "cmdSave"
        cmdSave.Size = New System.Drawing.Size(110, 30)
        cmdSave.StyleController = LayoutControl1
        cmdSave.TabIndex = 0
        cmdSave.Text = "Add && Close"
        ' 
        ' LayoutControl1
        ' 
        LayoutControl1.AllowCustomization = False
        LayoutControl1.Controls.Add(ctrAudit1)
        LayoutControl1.Controls.Add(cboCompetencies)
        LayoutControl1.Controls.Add(chkIsHide)
        LayoutControl1.Controls.Add(chkIsPublic)
        LayoutControl1.Controls.Add(cboBroker)
        LayoutControl1.Controls.Add(cboLabels)
        LayoutControl1.Controls.Add(txtBrokerCompanyName)
        LayoutControl1.Controls.Add(txtBrokerPhone)
        LayoutControl1.Controls.Add(txtBrokerEmail)
        LayoutControl1.Controls.Add(txtBrokerName)
        LayoutControl1.Controls.Add(cboMachine)
        LayoutControl1.Controls.Add(cboOperator)
        LayoutControl1.Controls.Add(chkArchive)
        LayoutControl1.Controls.Add(griUser)
        LayoutControl1.Controls.Add(chkPrivate)
        LayoutControl1.Controls.Add(memoNotes)
        LayoutControl1.Controls.Add(dateObtained)
        LayoutControl1.Controls.Add(checkBookingReminder)
        LayoutControl1.Controls.Add(checkReceiveSMS)
        LayoutControl1.Controls.Add(dateExpiry)
        LayoutControl1.Controls.Add(cboPortfolioType)
        LayoutControl1.Controls.Add(cmdSaveAndKeep)
        LayoutControl1.Controls.Add(FileAttachment1)
        LayoutControl1.Controls.Add(btnCancel)
        LayoutControl1.Controls.Add(memoDescription)
        LayoutControl1.Controls.Add(txtName)
        LayoutControl1.Controls.Add(txtIdentifier)
        LayoutControl1.Controls.Add(cmdSave)
        LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        LayoutControl1.Location = New System.Drawing.Point(0, 0)
        LayoutControl1.Name = "LayoutControl1"
        LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(511, 157, 780, 581)
        LayoutControl1.Root = LayoutControlGroup1
        LayoutControl1.Size = New System.Drawing.Size(868, 581)
        LayoutControl1.TabIndex = 19
        LayoutControl1.Text = "LayoutControl1"
        ' 
        ' ctrAudit1
        ' 
        ctrAudit1.Location = New System.Drawing.Point(19, 39)
        ctrAudit1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        ctrAudit1.Name = "ctrAudit1"
        ctrAudit1.Size = New System.Drawing.Size(830, 489)
        ctrAudit1.TabIndex = 85
        ' 
        ' cboCompetencies
        ' 
        cboCompetencies.EditValue = ""
        cboCompetencies.Location = New System.Drawing.Point(19, 215)
        cboCompetencies.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        cboCompetencies.Name = "cboCompetencies"
        cboCompetencies.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboCompetencies.Size = New System.Drawing.Size(533, 20)
        cboCompetencies.StyleController = LayoutControl1
        cboCompetencies.TabIndex = 84
        ' 
        ' chkIsHide
        ' 
        chkIsHide.Location = New System.Drawing.Point(571, 544)
        chkIsHide.Name = "chkIsHide"
        chkIsHide.Properties.Caption = "Hide"
        chkIsHide.Size = New System.Drawing.Size(79, 19)
        chkIsHide.StyleController = LayoutControl1
        chkIsHide.TabIndex = 83
        ' 
        ' chkIsPublic
        ' 
        chkIsPublic.Location = New System.Drawing.Point(375, 544)
        chkIsPublic.Name = "chkIsPublic"
        chkIsPublic.Properties.Caption = "Public"
        chkIsPublic.Size = New System.Drawing.Size(84, 19)
        chkIsPublic.StyleController = LayoutControl1
        chkIsPublic.TabIndex = 82
        ' 
        ' cboBroker
        ' 
        cboBroker.Location = New System.Drawing.Point(19, 95)
        cboBroker.Name = "cboBroker"
        cboBroker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboBroker.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("BrokerName", "Broker Name"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("BrokerCompanyName", "Company")})
        cboBroker.Properties.DisplayMember = "BrokerCompanyName"
        cboBroker.Properties.NullText = ""
        cboBroker.Properties.ValueMember = "Id"
        cboBroker.Size = New System.Drawing.Size(533, 20)
        cboBroker.StyleController = LayoutControl1
        cboBroker.TabIndex = 81
        ' 
        ' cboLabels
        ' 
        cboLabels.Location = New System.Drawing.Point(19, 508)
        cboLabels.Name = "cboLabels"
        cboLabels.Properties.DeleteTokenOnGlyphClick = DevExpress.Utils.DefaultBoolean.True
        cboLabels.Properties.EditMode = DevExpress.XtraEditors.TokenEditMode.Manual
        cboLabels.Properties.Separators.AddRange(New String() {","})
        cboLabels.Size = New System.Drawing.Size(533, 20)
        cboLabels.StyleController = LayoutControl1
        cboLabels.TabIndex = 80
        ' 
        ' txtBrokerCompanyName
        ' 
        txtBrokerCompanyName.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtBrokerCompanyName.Location = New System.Drawing.Point(19, 55)
        txtBrokerCompanyName.MaximumSize = New System.Drawing.Size(400, 0)
        txtBrokerCompanyName.Name = "txtBrokerCompanyName"
        txtBrokerCompanyName.Properties.MaxLength = 125
        txtBrokerCompanyName.Size = New System.Drawing.Size(400, 20)
        txtBrokerCompanyName.StyleController = LayoutControl1
        txtBrokerCompanyName.TabIndex = 30
        ' 
        ' txtBrokerPhone
        ' 
        txtBrokerPhone.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtBrokerPhone.Location = New System.Drawing.Point(19, 175)
        txtBrokerPhone.MaximumSize = New System.Drawing.Size(400, 0)
        txtBrokerPhone.Name = "txtBrokerPhone"
        txtBrokerPhone.Properties.MaxLength = 80
        txtBrokerPhone.Size = New System.Drawing.Size(400, 20)
        txtBrokerPhone.StyleController = LayoutControl1
        txtBrokerPhone.TabIndex = 29
        ' 
        ' txtBrokerEmail
        ' 
        txtBrokerEmail.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtBrokerEmail.Location = New System.Drawing.Point(19, 135)
        txtBrokerEmail.MaximumSize = New System.Drawing.Size(400, 0)
        txtBrokerEmail.Name = "txtBrokerEmail"
        txtBrokerEmail.Properties.MaxLength = 125
        txtBrokerEmail.Size = New System.Drawing.Size(400, 20)
        txtBrokerEmail.StyleController = LayoutControl1
        txtBrokerEmail.TabIndex = 28
        ' 
        ' txtBrokerName
        ' 
        txtBrokerName.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtBrokerName.Location = New System.Drawing.Point(19, 95)
        txtBrokerName.MaximumSize = New System.Drawing.Size(400, 0)
        txtBrokerName.Name = "txtBrokerName"
        txtBrokerName.Properties.MaxLength = 125
        txtBrokerName.Size = New System.Drawing.Size(400, 20)
        txtBrokerName.StyleController = LayoutControl1
        txtBrokerName.TabIndex = 27
        ' 
        ' cboMachine
        ' 
        cboMachine.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        cboMachine.Location = New System.Drawing.Point(385, 55)
        cboMachine.Margin = New System.Windows.Forms.Padding(4)
        cboMachine.Name = "cboMachine"
        cboMachine.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        cboMachine.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboMachine.Properties.DisplayMember = "AssetID"
        cboMachine.Properties.NullText = ""
        cboMachine.Properties.PopupView = glueGVMachinesDelivery
        cboMachine.Properties.ValueMember = "SupplierMachineID"
        cboMachine.Size = New System.Drawing.Size(167, 20)
        cboMachine.StyleController = LayoutControl1
        cboMachine.TabIndex = 26
        ' 
        ' glueGVMachinesDelivery
        ' 
        glueGVMachinesDelivery.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {colSupplierMachineConfigID, colSupplierMachineID, colMachineID1, colMachineName, colAssetID, colMakeName, colModelName, colYear})
        glueGVMachinesDelivery.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        glueGVMachinesDelivery.GroupCount = 1
        glueGVMachinesDelivery.GroupFormat = "{1}"
        glueGVMachinesDelivery.Name = "glueGVMachinesDelivery"
        glueGVMachinesDelivery.OptionsBehavior.AutoExpandAllGroups = True
        glueGVMachinesDelivery.OptionsSelection.EnableAppearanceFocusedCell = False
        glueGVMachinesDelivery.OptionsView.ShowGroupPanel = False
        glueGVMachinesDelivery.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(colMachineName, DevExpress.Data.ColumnSortOrder.Ascending)})
        ' 
        ' colSupplierMachineConfigID
        ' 
        colSupplierMachineConfigID.FieldName = "SupplierMachineConfigID"
        colSupplierMachineConfigID.Name = "colSupplierMachineConfigID"
        ' 
        ' colSupplierMachineID
        ' 
        colSupplierMachineID.FieldName = "SupplierMachineID"
        colSupplierMachineID.Name = "colSupplierMachineID"
        ' 
        ' colMachineID1
        ' 
        colMachineID1.FieldName = "MachineID"
        colMachineID1.Name = "colMachineID1"
        ' 
        ' colMachineName
        ' 
        colMachineName.FieldName = "MachineName"
        colMachineName.Name = "colMachineName"
        colMachineName.Visible = True
        colMachineName.VisibleIndex = 0
        ' 
        ' colAssetID
        ' 
        colAssetID.FieldName = "AssetID"
        colAssetID.Name = "colAssetID"
        colAssetID.Visible = True
        colAssetID.VisibleIndex = 0
        ' 
        ' colMakeName
        ' 
        colMakeName.Caption = "Make"
        colMakeName.FieldName = "MakeName"
        colMakeName.Name = "colMakeName"
        colMakeName.Visible = True
        colMakeName.VisibleIndex = 1
        ' 
        ' colModelName
        ' 
        colModelName.Caption = "Model"
        colModelName.FieldName = "ModelName"
        colModelName.Name = "colModelName"
        colModelName.Visible = True
        colModelName.VisibleIndex = 2
        ' 
        ' colYear
        ' 
        colYear.FieldName = "Year"
        colYear.Name = "colYear"
        colYear.Visible = True
        colYear.VisibleIndex = 3
        ' 
        ' cboOperator
        ' 
        cboOperator.Location = New System.Drawing.Point(190, 55)
        cboOperator.Name = "cboOperator"
        cboOperator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboOperator.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ContactName", "Display Name", 125, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Default, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        cboOperator.Properties.DisplayMember = "ContactName"
        cboOperator.Properties.NullText = ""
        cboOperator.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        cboOperator.Properties.ValueMember = "SupplierContactID"
        cboOperator.Size = New System.Drawing.Size(191, 20)
        cboOperator.StyleController = LayoutControl1
        cboOperator.TabIndex = 24
        ' 
        ' chkArchive
        ' 
        chkArchive.Location = New System.Drawing.Point(463, 544)
        chkArchive.Name = "chkArchive"
        chkArchive.Properties.Caption = "Archive"
        chkArchive.Size = New System.Drawing.Size(104, 19)
        chkArchive.StyleController = LayoutControl1
        chkArchive.TabIndex = 23
        ' 
        ' griUser
        ' 
        griUser.Enabled = False
        griUser.Location = New System.Drawing.Point(556, 78)
        griUser.MainView = vwUser
        griUser.Name = "griUser"
        griUser.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {chkAllowUser})
        griUser.Size = New System.Drawing.Size(293, 450)
        griUser.TabIndex = 22
        griUser.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {vwUser})
        ' 
        ' vwUser
        ' 
        vwUser.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {GridColumn1, colName, colIdentifier})
        vwUser.GridControl = griUser
        vwUser.Name = "vwUser"
        vwUser.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        vwUser.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        vwUser.OptionsSelection.EnableAppearanceFocusedCell = False
        vwUser.OptionsView.ShowGroupPanel = False
        vwUser.OptionsView.ShowIndicator = False
        ' 
        ' GridColumn1
        ' 
        GridColumn1.Caption = " "
        GridColumn1.ColumnEdit = chkAllowUser
        GridColumn1.FieldName = "isSelected"
        GridColumn1.Name = "GridColumn1"
        GridColumn1.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        GridColumn1.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
        GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        GridColumn1.OptionsColumn.FixedWidth = True
        GridColumn1.OptionsColumn.ShowCaption = False
        GridColumn1.OptionsColumn.ShowInCustomizationForm = False
        GridColumn1.OptionsFilter.AllowFilter = False
        GridColumn1.Visible = True
        GridColumn1.VisibleIndex = 0
        GridColumn1.Width = 26
        ' 
        ' chkAllowUser
        ' 
        chkAllowUser.AutoHeight = False
        chkAllowUser.Name = "chkAllowUser"
        ' 
        ' colName
        ' 
        colName.Caption = "User Name"
        colName.FieldName = "UserName"
        colName.Name = "colName"
        colName.OptionsColumn.AllowEdit = False
        colName.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        colName.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
        colName.TranslationName = "Name"
        colName.Visible = True
        colName.VisibleIndex = 1
        colName.Width = 172
        ' 
        ' colIdentifier
        ' 
        colIdentifier.Caption = "Name"
        colIdentifier.FieldName = "FullName"
        colIdentifier.Name = "colIdentifier"
        colIdentifier.OptionsColumn.AllowEdit = False
        colIdentifier.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        colIdentifier.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
        colIdentifier.TranslationName = "Identifier"
        colIdentifier.Visible = True
        colIdentifier.VisibleIndex = 2
        colIdentifier.Width = 190
        ' 
        ' chkPrivate
        ' 
        chkPrivate.Location = New System.Drawing.Point(556, 39)
        chkPrivate.Name = "chkPrivate"
        chkPrivate.Properties.Caption = "Private"
        chkPrivate.Size = New System.Drawing.Size(293, 19)
        chkPrivate.StyleController = LayoutControl1
        chkPrivate.TabIndex = 21
        ' 
        ' memoNotes
        ' 
        memoNotes.Location = New System.Drawing.Point(19, 419)
        memoNotes.Name = "memoNotes"
        memoNotes.Properties.MaxLength = 1024
        memoNotes.Size = New System.Drawing.Size(533, 69)
        memoNotes.StyleController = LayoutControl1
        memoNotes.TabIndex = 8
        ' 
        ' dateObtained
        ' 
        dateObtained.EditValue = Nothing
        dateObtained.Location = New System.Drawing.Point(19, 333)
        dateObtained.Name = "dateObtained"
        dateObtained.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        dateObtained.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        dateObtained.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateObtained.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        dateObtained.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        dateObtained.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        dateObtained.Properties.MaskSettings.Set("mask", "dd/MM/yyyy")
        dateObtained.Size = New System.Drawing.Size(249, 20)
        dateObtained.StyleController = LayoutControl1
        dateObtained.TabIndex = 4
        ' 
        ' checkBookingReminder
        ' 
        checkBookingReminder.Location = New System.Drawing.Point(19, 380)
        checkBookingReminder.Name = "checkBookingReminder"
        checkBookingReminder.Properties.Caption = "Reminder of expiration when allocating operator to job"
        checkBookingReminder.Size = New System.Drawing.Size(533, 19)
        checkBookingReminder.StyleController = LayoutControl1
        checkBookingReminder.TabIndex = 7
        checkBookingReminder.TranslationName = "cbAllocationReminder"
        ' 
        ' checkReceiveSMS
        ' 
        checkReceiveSMS.Location = New System.Drawing.Point(19, 357)
        checkReceiveSMS.Name = "checkReceiveSMS"
        checkReceiveSMS.Properties.Caption = "Receive SMS reminder notice"
        checkReceiveSMS.Size = New System.Drawing.Size(533, 19)
        checkReceiveSMS.StyleController = LayoutControl1
        checkReceiveSMS.TabIndex = 6
        checkReceiveSMS.TranslationName = "cbSMSReminder"
        ' 
        ' dateExpiry
        ' 
        dateExpiry.EditValue = Nothing
        dateExpiry.Location = New System.Drawing.Point(272, 333)
        dateExpiry.Name = "dateExpiry"
        dateExpiry.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        dateExpiry.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        dateExpiry.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateExpiry.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        dateExpiry.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        dateExpiry.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        dateExpiry.Properties.MaskSettings.Set("mask", "dd/MM/yyyy")
        dateExpiry.Size = New System.Drawing.Size(280, 20)
        dateExpiry.StyleController = LayoutControl1
        dateExpiry.TabIndex = 5
        ' 
        ' cboPortfolioType
        ' 
        cboPortfolioType.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        cboPortfolioType.Location = New System.Drawing.Point(19, 55)
        cboPortfolioType.Name = "cboPortfolioType"
        cboPortfolioType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboPortfolioType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        cboPortfolioType.Size = New System.Drawing.Size(167, 20)
        cboPortfolioType.StyleController = LayoutControl1
        cboPortfolioType.TabIndex = 0
        ' 
        ' cmdSaveAndKeep
        ' 
        cmdSaveAndKeep.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        cmdSaveAndKeep.Location = New System.Drawing.Point(121, 544)
        cmdSaveAndKeep.Name = "cmdSaveAndKeep"
        cmdSaveAndKeep.Size = New System.Drawing.Size(110, 30)
        cmdSaveAndKeep.StyleController = LayoutControl1
        cmdSaveAndKeep.TabIndex = 1
        cmdSaveAndKeep.Text = "Add && Keep"
        ' 
        ' FileAttachment1
        ' 
        FileAttachment1.DisableShowHideFromOperator = False
        FileAttachment1.Location = New System.Drawing.Point(19, 39)
        FileAttachment1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FileAttachment1.Name = "FileAttachment1"
        FileAttachment1.ShowPreview = True
        FileAttachment1.Size = New System.Drawing.Size(830, 489)
        FileAttachment1.SourceId = 0
        FileAttachment1.SourceType = _dorvirio.Attachment.DAL.SourceType.Portfolio
        FileAttachment1.TabIndex = 20
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        btnCancel.Location = New System.Drawing.Point(235, 544)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New System.Drawing.Size(112, 30)
        btnCancel.StyleController = LayoutControl1
        btnCancel.TabIndex = 2
        btnCancel.Text = "Close"
        ' 
        ' memoDescription
        ' 
        memoDescription.Location = New System.Drawing.Point(19, 255)
        memoDescription.Name = "memoDescription"
        memoDescription.Properties.MaxLength = 1024
        memoDescription.Size = New System.Drawing.Size(533, 58)
        memoDescription.StyleController = LayoutControl1
        memoDescription.TabIndex = 3
        ' 
        ' txtName
        ' 
        txtName.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtName.Location = New System.Drawing.Point(19, 135)
        txtName.Name = "txtName"
        txtName.Properties.MaxLength = 255
        txtName.Size = New System.Drawing.Size(533, 20)
        txtName.StyleController = LayoutControl1
        txtName.TabIndex = 1
        ' 
        ' txtIdentifier
        ' 
        txtIdentifier.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        txtIdentifier.Location = New System.Drawing.Point(19, 175)
        txtIdentifier.Name = "txtIdentifier"
        txtIdentifier.Properties.MaxLength = 30
        txtIdentifier.Size = New System.Drawing.Size(533, 20)
        txtIdentifier.StyleController = LayoutControl1
        txtIdentifier.TabIndex = 2
        ' 
        ' LayoutControlGroup1
        ' 
        LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True
        LayoutControlGroup1.GroupBordersVisible = False
        LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {tabDetail, LayoutControlItem2, LayoutControlItem3, layoutSaveAndKeep, LayoutControlItem15, EmptySpaceItem1, EmptySpaceItem2, LayoutControlItem21, LayoutControlItem22})
        LayoutControlGroup1.Name = "Root"
        LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        LayoutControlGroup1.Size = New System.Drawing.Size(868, 581)
        LayoutControlGroup1.TextVisible = False
        ' 
        ' tabDetail
        ' 
        tabDetail.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        tabDetail.AppearanceTabPage.HeaderActive.Options.UseFont = True
        tabDetail.Location = New System.Drawing.Point(0, 0)
        tabDetail.Name = "tabDetail"
        tabDetail.SelectedTabPage = groupDetail
        tabDetail.Size = New System.Drawing.Size(858, 537)
        tabDetail.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {groupDetail, tabBrokerDetail, layoutGroupAttachment, tabAudit})
        ' 
        ' groupDetail
        ' 
        groupDetail.CustomizationFormText = "Detail"
        groupDetail.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {LayoutControlItem5, LayoutControlItem1, LayoutControlItem14, LayoutControlItem6, LayoutControlItem7, LayoutControlItem8, LayoutControlItem9, LayoutControlItem11, LayoutControlItem12, layoutOperator, layoutMachine, LayoutControlItem13, LayoutControlItem20, LayoutControlItem10, loBroker, LayoutControlItem23})
        groupDetail.Location = New System.Drawing.Point(0, 0)
        groupDetail.Name = "groupDetail"
        groupDetail.Size = New System.Drawing.Size(834, 493)
        groupDetail.Text = "Details"
        ' 
        ' LayoutControlItem5
        ' 
        LayoutControlItem5.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem5.Control = cboPortfolioType
        LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        LayoutControlItem5.Name = "LayoutControlItem5"
        LayoutControlItem5.Size = New System.Drawing.Size(171, 40)
        LayoutControlItem5.Text = "Type:"
        LayoutControlItem5.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem5.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem1
        ' 
        LayoutControlItem1.Control = chkPrivate
        LayoutControlItem1.Location = New System.Drawing.Point(537, 0)
        LayoutControlItem1.Name = "LayoutControlItem1"
        LayoutControlItem1.Size = New System.Drawing.Size(297, 23)
        LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem1.TextVisible = False
        ' 
        ' LayoutControlItem14
        ' 
        LayoutControlItem14.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem14.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem14.Control = griUser
        LayoutControlItem14.Location = New System.Drawing.Point(537, 23)
        LayoutControlItem14.Name = "LayoutControlItem14"
        LayoutControlItem14.Size = New System.Drawing.Size(297, 470)
        LayoutControlItem14.Text = "Allowed Users"
        LayoutControlItem14.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem14.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem6
        ' 
        LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem6.Control = txtName
        LayoutControlItem6.Location = New System.Drawing.Point(0, 80)
        LayoutControlItem6.Name = "LayoutControlItem6"
        LayoutControlItem6.Size = New System.Drawing.Size(537, 40)
        LayoutControlItem6.Text = "Name:"
        LayoutControlItem6.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem6.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem7
        ' 
        LayoutControlItem7.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem7.Control = txtIdentifier
        LayoutControlItem7.Location = New System.Drawing.Point(0, 120)
        LayoutControlItem7.Name = "LayoutControlItem7"
        LayoutControlItem7.Size = New System.Drawing.Size(537, 40)
        LayoutControlItem7.Text = "Identifier:"
        LayoutControlItem7.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem7.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem8
        ' 
        LayoutControlItem8.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem8.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem8.Control = memoDescription
        LayoutControlItem8.Location = New System.Drawing.Point(0, 200)
        LayoutControlItem8.Name = "LayoutControlItem8"
        LayoutControlItem8.Size = New System.Drawing.Size(537, 78)
        LayoutControlItem8.Text = "Description:"
        LayoutControlItem8.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem8.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem9
        ' 
        LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem9.Control = dateObtained
        LayoutControlItem9.Location = New System.Drawing.Point(0, 278)
        LayoutControlItem9.Name = "LayoutControlItem9"
        LayoutControlItem9.Size = New System.Drawing.Size(253, 40)
        LayoutControlItem9.Text = "Obtained:"
        LayoutControlItem9.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem9.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem11
        ' 
        LayoutControlItem11.Control = checkReceiveSMS
        LayoutControlItem11.Location = New System.Drawing.Point(0, 318)
        LayoutControlItem11.Name = "LayoutControlItem11"
        LayoutControlItem11.Size = New System.Drawing.Size(537, 23)
        LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem11.TextVisible = False
        ' 
        ' LayoutControlItem12
        ' 
        LayoutControlItem12.Control = checkBookingReminder
        LayoutControlItem12.Location = New System.Drawing.Point(0, 341)
        LayoutControlItem12.Name = "LayoutControlItem12"
        LayoutControlItem12.Size = New System.Drawing.Size(537, 23)
        LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem12.TextVisible = False
        ' 
        ' layoutOperator
        ' 
        layoutOperator.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        layoutOperator.AppearanceItemCaption.Options.UseFont = True
        layoutOperator.Control = cboOperator
        layoutOperator.Location = New System.Drawing.Point(171, 0)
        layoutOperator.Name = "layoutOperator"
        layoutOperator.Size = New System.Drawing.Size(195, 40)
        layoutOperator.Text = "Operator/Supplier/Customer:"
        layoutOperator.TextLocation = DevExpress.Utils.Locations.Top
        layoutOperator.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' layoutMachine
        ' 
        layoutMachine.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        layoutMachine.AppearanceItemCaption.Options.UseFont = True
        layoutMachine.Control = cboMachine
        layoutMachine.Location = New System.Drawing.Point(366, 0)
        layoutMachine.Name = "layoutMachine"
        layoutMachine.Size = New System.Drawing.Size(171, 40)
        layoutMachine.Text = "Asset#:"
        layoutMachine.TextLocation = DevExpress.Utils.Locations.Top
        layoutMachine.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem13
        ' 
        LayoutControlItem13.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem13.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem13.Control = memoNotes
        LayoutControlItem13.Location = New System.Drawing.Point(0, 364)
        LayoutControlItem13.MinSize = New System.Drawing.Size(83, 36)
        LayoutControlItem13.Name = "LayoutControlItem13"
        LayoutControlItem13.Size = New System.Drawing.Size(537, 89)
        LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        LayoutControlItem13.Text = "Notes:"
        LayoutControlItem13.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem13.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem20
        ' 
        LayoutControlItem20.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem20.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem20.Control = cboLabels
        LayoutControlItem20.Location = New System.Drawing.Point(0, 453)
        LayoutControlItem20.Name = "LayoutControlItem20"
        LayoutControlItem20.Size = New System.Drawing.Size(537, 40)
        LayoutControlItem20.Text = "Tags:"
        LayoutControlItem20.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem20.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem10
        ' 
        LayoutControlItem10.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem10.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem10.Control = dateExpiry
        LayoutControlItem10.Location = New System.Drawing.Point(253, 278)
        LayoutControlItem10.Name = "LayoutControlItem10"
        LayoutControlItem10.Size = New System.Drawing.Size(284, 40)
        LayoutControlItem10.Text = "Expiry Date:"
        LayoutControlItem10.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem10.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' loBroker
        ' 
        loBroker.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        loBroker.AppearanceItemCaption.Options.UseFont = True
        loBroker.Control = cboBroker
        loBroker.Location = New System.Drawing.Point(0, 40)
        loBroker.Name = "loBroker"
        loBroker.Size = New System.Drawing.Size(537, 40)
        loBroker.Text = "Broker:"
        loBroker.TextLocation = DevExpress.Utils.Locations.Top
        loBroker.TextSize = New System.Drawing.Size(167, 13)
        loBroker.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' 
        ' LayoutControlItem23
        ' 
        LayoutControlItem23.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem23.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem23.Control = cboCompetencies
        LayoutControlItem23.Location = New System.Drawing.Point(0, 160)
        LayoutControlItem23.Name = "LayoutControlItem23"
        LayoutControlItem23.Size = New System.Drawing.Size(537, 40)
        LayoutControlItem23.Text = "Competencies:"
        LayoutControlItem23.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem23.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' tabBrokerDetail
        ' 
        tabBrokerDetail.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        tabBrokerDetail.AppearanceTabPage.HeaderActive.Options.UseFont = True
        tabBrokerDetail.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {LayoutControlItem16, LayoutControlItem18, LayoutControlItem17, EmptySpaceItem3, LayoutControlItem19})
        tabBrokerDetail.Location = New System.Drawing.Point(0, 0)
        tabBrokerDetail.Name = "tabBrokerDetail"
        tabBrokerDetail.Size = New System.Drawing.Size(834, 493)
        tabBrokerDetail.Text = "Broker Details"
        tabBrokerDetail.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' 
        ' LayoutControlItem16
        ' 
        LayoutControlItem16.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem16.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem16.Control = txtBrokerName
        LayoutControlItem16.Location = New System.Drawing.Point(0, 40)
        LayoutControlItem16.Name = "LayoutControlItem16"
        LayoutControlItem16.Size = New System.Drawing.Size(834, 40)
        LayoutControlItem16.Text = "Broker Name:"
        LayoutControlItem16.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem16.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem18
        ' 
        LayoutControlItem18.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem18.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem18.Control = txtBrokerPhone
        LayoutControlItem18.Location = New System.Drawing.Point(0, 120)
        LayoutControlItem18.Name = "LayoutControlItem18"
        LayoutControlItem18.Size = New System.Drawing.Size(834, 40)
        LayoutControlItem18.Text = "Broker Phone:"
        LayoutControlItem18.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem18.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' LayoutControlItem17
        ' 
        LayoutControlItem17.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem17.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem17.Control = txtBrokerEmail
        LayoutControlItem17.Location = New System.Drawing.Point(0, 80)
        LayoutControlItem17.Name = "LayoutControlItem17"
        LayoutControlItem17.Size = New System.Drawing.Size(834, 40)
        LayoutControlItem17.Text = "Broker Email:"
        LayoutControlItem17.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem17.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' EmptySpaceItem3
        ' 
        EmptySpaceItem3.AllowHotTrack = False
        EmptySpaceItem3.Location = New System.Drawing.Point(0, 160)
        EmptySpaceItem3.Name = "EmptySpaceItem3"
        EmptySpaceItem3.Size = New System.Drawing.Size(834, 333)
        EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        ' 
        ' LayoutControlItem19
        ' 
        LayoutControlItem19.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold)
        LayoutControlItem19.AppearanceItemCaption.Options.UseFont = True
        LayoutControlItem19.Control = txtBrokerCompanyName
        LayoutControlItem19.Location = New System.Drawing.Point(0, 0)
        LayoutControlItem19.Name = "LayoutControlItem19"
        LayoutControlItem19.Size = New System.Drawing.Size(834, 40)
        LayoutControlItem19.Text = "Company Name:"
        LayoutControlItem19.TextLocation = DevExpress.Utils.Locations.Top
        LayoutControlItem19.TextSize = New System.Drawing.Size(167, 13)
        ' 
        ' layoutGroupAttachment
        ' 
        layoutGroupAttachment.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {LayoutControlItem4})
        layoutGroupAttachment.Location = New System.Drawing.Point(0, 0)
        layoutGroupAttachment.Name = "layoutGroupAttachment"
        layoutGroupAttachment.Size = New System.Drawing.Size(834, 493)
        layoutGroupAttachment.Text = "Documents"
        ' 
        ' LayoutControlItem4
        ' 
        LayoutControlItem4.Control = FileAttachment1
        LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        LayoutControlItem4.Name = "LayoutControlItem4"
        LayoutControlItem4.Size = New System.Drawing.Size(834, 493)
        LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem4.TextVisible = False
        ' 
        ' tabAudit
        ' 
        tabAudit.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {LayoutControlItem24})
        tabAudit.Location = New System.Drawing.Point(0, 0)
        tabAudit.Name = "tabAudit"
        tabAudit.Size = New System.Drawing.Size(834, 493)
        tabAudit.Text = "Audit"
        ' 
        ' LayoutControlItem24
        ' 
        LayoutControlItem24.Control = ctrAudit1
        LayoutControlItem24.Location = New System.Drawing.Point(0, 0)
        LayoutControlItem24.Name = "LayoutControlItem24"
        LayoutControlItem24.Size = New System.Drawing.Size(834, 493)
        LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem24.TextVisible = False
        ' 
        ' LayoutControlItem2
        ' 
        LayoutControlItem2.Control = cmdSave
        LayoutControlItem2.Location = New System.Drawing.Point(0, 537)
        LayoutControlItem2.MaxSize = New System.Drawing.Size(114, 34)
        LayoutControlItem2.MinSize = New System.Drawing.Size(114, 34)
        LayoutControlItem2.Name = "LayoutControlItem2"
        LayoutControlItem2.Size = New System.Drawing.Size(114, 34)
        LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem2.TextVisible = False
        ' 
        ' LayoutControlItem3
        ' 
        LayoutControlItem3.Control = btnCancel
        LayoutControlItem3.Location = New System.Drawing.Point(228, 537)
        LayoutControlItem3.MaxSize = New System.Drawing.Size(116, 34)
        LayoutControlItem3.MinSize = New System.Drawing.Size(116, 34)
        LayoutControlItem3.Name = "LayoutControlItem3"
        LayoutControlItem3.Size = New System.Drawing.Size(116, 34)
        LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem3.TextVisible = False
        ' 
        ' layoutSaveAndKeep
        ' 
        layoutSaveAndKeep.Control = cmdSaveAndKeep
        layoutSaveAndKeep.Location = New System.Drawing.Point(114, 537)
        layoutSaveAndKeep.MaxSize = New System.Drawing.Size(114, 34)
        layoutSaveAndKeep.MinSize = New System.Drawing.Size(114, 34)
        layoutSaveAndKeep.Name = "layoutSaveAndKeep"
        layoutSaveAndKeep.Size = New System.Drawing.Size(114, 34)
        layoutSaveAndKeep.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        layoutSaveAndKeep.TextSize = New System.Drawing.Size(0, 0)
        layoutSaveAndKeep.TextVisible = False
        ' 
        ' LayoutControlItem15
        ' 
        LayoutControlItem15.Control = chkArchive
        LayoutControlItem15.Location = New System.Drawing.Point(456, 537)
        LayoutControlItem15.MaxSize = New System.Drawing.Size(108, 23)
        LayoutControlItem15.MinSize = New System.Drawing.Size(108, 23)
        LayoutControlItem15.Name = "LayoutControlItem15"
        LayoutControlItem15.Size = New System.Drawing.Size(108, 34)
        LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        LayoutControlItem15.TextLocation = DevExpress.Utils.Locations.Left
        LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem15.TextVisible = False
        ' 
        ' EmptySpaceItem1
        ' 
        EmptySpaceItem1.AllowHotTrack = False
        EmptySpaceItem1.Location = New System.Drawing.Point(647, 537)
        EmptySpaceItem1.Name = "EmptySpaceItem1"
        EmptySpaceItem1.Size = New System.Drawing.Size(211, 34)
        EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        ' 
        ' EmptySpaceItem2
        ' 
        EmptySpaceItem2.AllowHotTrack = False
        EmptySpaceItem2.Location = New System.Drawing.Point(344, 537)
        EmptySpaceItem2.MaxSize = New System.Drawing.Size(24, 0)
        EmptySpaceItem2.MinSize = New System.Drawing.Size(24, 10)
        EmptySpaceItem2.Name = "EmptySpaceItem2"
        EmptySpaceItem2.Size = New System.Drawing.Size(24, 34)
        EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        ' 
        ' LayoutControlItem21
        ' 
        LayoutControlItem21.Control = chkIsPublic
        LayoutControlItem21.Location = New System.Drawing.Point(368, 537)
        LayoutControlItem21.Name = "LayoutControlItem21"
        LayoutControlItem21.Size = New System.Drawing.Size(88, 34)
        LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem21.TextVisible = False
        ' 
        ' LayoutControlItem22
        ' 
        LayoutControlItem22.Control = chkIsHide
        LayoutControlItem22.Location = New System.Drawing.Point(564, 537)
        LayoutControlItem22.Name = "LayoutControlItem22"
        LayoutControlItem22.Size = New System.Drawing.Size(83, 34)
        LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        LayoutControlItem22.TextVisible = False
        ' 
        ' errorProvider
        ' 
        errorProvider.ContainerControl = Me
        ' 
        ' PortfolioForm
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(868, 581)
        Controls.Add(LayoutControl1)
        IconOptions.ShowIcon = False
        Name = "PortfolioForm"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Portfolio Form"
        CType(LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        LayoutControl1.ResumeLayout(False)
        CType(cboCompetencies.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkIsHide.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkIsPublic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboBroker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboLabels.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtBrokerCompanyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtBrokerPhone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtBrokerEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtBrokerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboMachine.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(glueGVMachinesDelivery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboOperator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkArchive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(griUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(vwUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkAllowUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkPrivate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(memoNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dateObtained.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dateObtained.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(checkBookingReminder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(checkReceiveSMS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dateExpiry.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dateExpiry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboPortfolioType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(memoDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtIdentifier.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(tabDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(groupDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(layoutOperator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(layoutMachine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(loBroker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(tabBrokerDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(layoutGroupAttachment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(tabAudit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(layoutSaveAndKeep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
