Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Svg

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportsCenter
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportsCenter))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.griReports = New DevExpress.XtraGrid.GridControl()
        Me.vwReport = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colGroup = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(WaitForm1), True, True)
        Me.txtFind = New DevExpress.XtraEditors.ButtonEdit()
        Me.ctrPreview1 = New Braletix.Reporting.ctrReportViewer()
        Me.SidePanel1 = New DevExpress.XtraEditors.SidePanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.griReports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFind.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SidePanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'griReports
        '
        Me.griReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griReports.Location = New System.Drawing.Point(0, 28)
        Me.griReports.MainView = Me.vwReport
        Me.griReports.Name = "griReports"
        Me.griReports.Size = New System.Drawing.Size(272, 637)
        Me.griReports.TabIndex = 9
        Me.griReports.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwReport})
        '
        'vwReport
        '
        Me.vwReport.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colGroup, Me.GridColumn2})
        Me.vwReport.GridControl = Me.griReports
        Me.vwReport.GroupCount = 1
        Me.vwReport.GroupFormat = "{1} {2}"
        Me.vwReport.Name = "vwReport"
        Me.vwReport.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwReport.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwReport.OptionsBehavior.Editable = False
        Me.vwReport.OptionsFind.AllowFindPanel = False
        Me.vwReport.OptionsFind.ShowFindButton = False
        Me.vwReport.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwReport.OptionsSelection.EnableAppearanceHideSelection = False
        Me.vwReport.OptionsView.ShowColumnHeaders = False
        Me.vwReport.OptionsView.ShowGroupPanel = False
        Me.vwReport.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwReport.OptionsView.ShowIndicator = False
        Me.vwReport.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwReport.PreviewFieldName = "reportdesc"
        Me.vwReport.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colGroup, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colGroup
        '
        Me.colGroup.Caption = "Group"
        Me.colGroup.FieldName = "groupname"
        Me.colGroup.Name = "colGroup"
        Me.colGroup.Visible = True
        Me.colGroup.VisibleIndex = 0
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Report Name"
        Me.GridColumn2.FieldName = "reportname"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        '
        'SplashScreenManager1
        '
        Me.SplashScreenManager1.ClosingDelay = 500
        '
        'txtFind
        '
        Me.txtFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFind.Location = New System.Drawing.Point(0, 0)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions1.SvgImageSize = New System.Drawing.Size(20, 20)
        Me.txtFind.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, True, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "Search", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.txtFind.Properties.EditValueChangedDelay = 1000
        Me.txtFind.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.txtFind.Properties.NullText = "Type keywords here"
        Me.txtFind.Properties.NullValuePrompt = "Type keywords here"
        Me.txtFind.Size = New System.Drawing.Size(272, 28)
        Me.txtFind.TabIndex = 10
        '
        'ctrPreview1
        '
        Me.ctrPreview1.AutoSize = True
        Me.ctrPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrPreview1.Location = New System.Drawing.Point(272, 0)
        Me.ctrPreview1.Name = "ctrPreview1"
        Me.ctrPreview1.Size = New System.Drawing.Size(981, 665)
        Me.ctrPreview1.TabIndex = 0
        '
        'SidePanel1
        '
        Me.SidePanel1.Controls.Add(Me.ctrPreview1)
        Me.SidePanel1.Controls.Add(Me.Panel1)
        Me.SidePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SidePanel1.Location = New System.Drawing.Point(0, 0)
        Me.SidePanel1.Name = "SidePanel1"
        Me.SidePanel1.Size = New System.Drawing.Size(1253, 665)
        Me.SidePanel1.TabIndex = 11
        Me.SidePanel1.Text = "SidePanel1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.griReports)
        Me.Panel1.Controls.Add(Me.txtFind)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(272, 665)
        Me.Panel1.TabIndex = 11
        '
        'ReportsCenter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1253, 665)
        Me.Controls.Add(Me.SidePanel1)
        Me.IconOptions.ShowIcon = False
        Me.Name = "ReportsCenter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Centre"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.griReports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFind.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SidePanel1.ResumeLayout(False)
        Me.SidePanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents griReports As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwReport As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents colGroup As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ctrPreview1 As ctrReportViewer
    Friend WithEvents txtFind As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents SidePanel1 As DevExpress.XtraEditors.SidePanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
