' Shows one imported spreadsheet sheet in a grid, lets the user map each visible grid column to a
' parameter of a chosen target table, and sends the rows to SQL Server stored procedures. InitMe
' must be called first. It stores the data and the table list, builds the grid and the column
' mappings, and selects a default table. Selecting a table loads that table's column list from the
' import procedure and auto-maps columns by caption. The import procedure also names, per table, a
' row procedure and a submode. Import, ValidateRows and ValidateRow all use these, either
' bulk-copying or calling the row procedure once per row in import or validate mode.
Imports System.ComponentModel
Imports System.Linq
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Public Class ctrSheet
    ''' <summary>
    ''' Field names that get no mapping in Shown; Nothing means every visible column gets one.
    ''' </summary>
    Private mNotMappingColumns() As String
    ''' <summary>
    ''' Holds a copy of the caller's table list; its rows must have id and name columns, which
    ''' mapDefaultTable reads.
    ''' </summary>
    Dim mSupportTable As DataTable = Nothing
    ''' <summary>
    ''' Holds the caller's table by reference, so grid edits, AcceptChanges calls and validation
    ''' results all land in the caller's DataTable.
    ''' </summary>
    Dim mData As DataTable = Nothing
    Dim mExcelSheetName As String
    ''' <summary>
    ''' One entry per mapped grid column. Each EditValue holds the chosen parameter name, and an
    ''' empty or Nothing value means that column is not sent.
    ''' </summary>
    Dim mMapping As List(Of ColumnInplaceEditorHelper)

    ''' <summary>
    ''' Column list returned in columns mode for the selected table, with excelcol, par and
    ''' isrequired fields; Nothing when the procedure returned no rows.
    ''' </summary>
    Dim mColumns As DataTable = Nothing
    ''' <summary>
    ''' Row procedure name and submode, loaded by getImportStoreProcedure; an empty procedure name
    ''' makes Import and validation refuse to run.
    ''' </summary>
    Dim m_StoreProcedure As String = ""
    Dim m_Submode As String = ""
    Dim mImportProc As String
    Dim m_isAppendUserID As Boolean
    ''' <summary>
    ''' Lower-cased in mapDefaultTable and compared with each table's name or id.
    ''' </summary>
    Dim mDefaultMode As String = ""
#Region "Properties"
    Public Property ImportProc() As String
        Get
            Return mImportProc
        End Get
        Set(ByVal value As String)
            mImportProc = value
        End Set
    End Property
    Public Property isAppendUserID() As Boolean
        Get
            Return m_isAppendUserID
        End Get
        Set(ByVal value As Boolean)
            m_isAppendUserID = value
        End Set
    End Property
    ''' <summary>
    ''' True unless the user has ticked the discard box.
    ''' </summary>
    Public ReadOnly Property AllowImport As Boolean
        Get
            Return Not Me.chkDiscard.Checked
        End Get
    End Property

#End Region

#Region "Public routines"
    'NotMappingColumns: not mapping column to parameter if column name in this list
    'DefaultMode: default is allocate --> allocate column is default for table
    Public Sub InitMe(ByVal data As DataTable, ByVal excelSheetName As String,
                      ByVal supportTable As DataTable, Optional ByVal NotMappingColumns() As String = Nothing,
                      Optional ByVal DefaultMode As String = "")
        ' Fields are set before Shown, because Shown builds mappings from mNotMappingColumns and
        ' then selects a table. That selection fires the change handler, which auto-maps into
        ' mMapping.
        mDefaultMode = DefaultMode
        mNotMappingColumns = NotMappingColumns
        mSupportTable = supportTable.Copy
        mData = data
        mExcelSheetName = excelSheetName
        mMapping = New List(Of ColumnInplaceEditorHelper)
        Shown()
        ' Reads the procedure name and submode for the table now selected. This needs a selection;
        ' mapDefaultTable picks the first row when nothing matched, so only an empty table list
        ' leaves none.
        getImportStoreProcedure()
    End Sub
    ''' <summary>
    ''' Hides the discard box, the import button and the table picker layout items, leaving the grid
    ''' and its mappings.
    ''' </summary>
    Public Sub HideHeaderSession()
        Me.loDonImport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.loImport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.loTables.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
    End Sub
    ''' <summary>
    ''' Gives the error column a memo editor and turns on auto row height so long messages wrap; a
    ''' name not in the grid only skips the editor.
    ''' </summary>
    Public Sub SetupGridHasValidationColumns(ByVal ErrorColumn As String)
        GridView1.OptionsView.RowAutoHeight = True 'show multiline
        If Me.GridView1.Columns.ColumnByFieldName(ErrorColumn) IsNot Nothing Then
            Me.GridView1.Columns(ErrorColumn).ColumnEdit = Me.RepositoryItemMemoEdit1
        End If
    End Sub
    ''' <summary>
    ''' Names that are not grid columns are skipped without a message.
    ''' </summary>
    Public Sub SetReadyOnlyColumns(ByVal columns() As String)
        For Each col As String In columns
            If Me.GridView1.Columns.ColumnByFieldName(col) IsNot Nothing Then
                Me.GridView1.Columns(col).OptionsColumn.ReadOnly = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' An unknown column name is ignored.
    ''' </summary>
    Public Sub SetColumnPos(ByVal column As String, ByVal pos As Integer)
        If Me.GridView1.Columns.ColumnByFieldName(column) IsNot Nothing Then
            Me.GridView1.Columns(column).VisibleIndex = pos
        End If

    End Sub
#End Region

#Region "Private routines"
    Private Sub Shown()
        ' For the Supplier Types sheet, an integer mycolor column is added and filled from the
        ' Color text before binding, so the grid can show a color picker.
        If mExcelSheetName = "Supplier Types" Then
            'seems excel auto convert DataColumn type is string
            If Not mData.Columns.Contains("mycolor") Then
                mData.Columns.Add("mycolor", GetType(Integer))
            End If
            convertTextColor2SystemColor()

        End If
        ' Columns are cleared and rebuilt from mData so the grid matches the table's current
        ' columns, including a mycolor column added above.
        Me.GridView1.Columns.Clear()
        Me.GridControl1.DataSource = mData
        Me.GridControl1.ForceInitialize()
        Me.GridView1.PopulateColumns(mData)
        Me.GridView1.BestFitColumns(True)
        ' The Color text column is hidden and mycolor is shown under the caption Color. Because
        ' hidden columns get no mapping below, only mycolor is mapped, and it auto-maps by the
        ' caption Color.
        If mData.Columns.Contains("Color") AndAlso mData.Columns.Contains("mycolor") Then
            Me.GridView1.Columns("Color").Visible = False
            Me.GridView1.Columns("Color").OptionsColumn.ShowInCustomizationForm = False
            Me.GridView1.Columns("mycolor").Caption = "Color"
            Me.GridView1.Columns("mycolor").ColumnEdit = Me.RepositoryItemColorPickEdit1
        End If
        If Me.mMapping Is Nothing Then Me.mMapping = New List(Of ColumnInplaceEditorHelper)
        mMapping.Clear()
        Dim m As ColumnInplaceEditorHelper = Nothing
        ' Only visible columns not listed in mNotMappingColumns get a mapping, in grid column
        ' order. For example, columns A, B and C with B excluded give two mappings, A then C.
        For Each col As GridColumn In Me.GridView1.Columns
            If col.Visible Then
                If mNotMappingColumns Is Nothing OrElse Not mNotMappingColumns.Contains(col.FieldName) Then
                    m = New ColumnInplaceEditorHelper(col, Me.cboColumns)
                    mMapping.Add(m)
                End If
            End If
        Next
        ' Done last, because selecting a table fires cboTable_EditValueChanged, which writes into
        ' the mappings built above.
        Me.mapDefaultTable()
    End Sub
    ''' <summary>
    ''' Each non-empty Color text is read as a color name, and an unknown name becomes black. Its
    ''' ARGB integer goes into mycolor. AcceptChanges afterwards keeps these filled values from
    ''' counting as row edits.
    ''' </summary>
    Private Sub convertTextColor2SystemColor()
        If mData.Columns.Contains("Color") Then
            For Each row As DataRow In mData.Rows
                Dim sColor As String = row("Color").ToString

                If sColor.Length > 0 Then
                    Try
                        Dim colorItem As Color = Color.FromName(sColor)
                        If Not colorItem.IsKnownColor Then colorItem = Color.Black
                        row("mycolor") = colorItem.ToArgb
                    Catch ex As Exception

                    End Try
                End If
            Next
            mData.AcceptChanges()
        End If
    End Sub
    ''' <summary>
    ''' Picks the first row, in table order, whose name or id equals DefaultMode ignoring case, or
    ''' whose name equals the sheet name exactly. Both checks run on each row, so an earlier
    ''' sheet-name match beats a later DefaultMode match. If nothing matches, the first row is used.
    ''' For example, DefaultMode "Allocate" matches a row named "allocate".
    ''' </summary>
    Private Sub mapDefaultTable()
        Me.cboTable.Properties.DataSource = mSupportTable
        Dim Mode As String = mDefaultMode.ToLower
        For Each row As DataRow In mSupportTable.Rows
            If Mode <> "" Then ' -- checking DefaultMode, mode is name or value of mode
                If row("name").ToString.ToLower = Mode OrElse row("id").ToString.ToLower = Mode Then
                    Me.cboTable.EditValue = row("id")
                    Exit For
                End If
            End If
            If row("name").ToString = Me.mExcelSheetName Then
                Me.cboTable.EditValue = row("id")
                Exit For
            End If
        Next

        ' Makes the drop-down tall enough to list every table without scrolling.
        cboTable.Properties.DropDownRows = mSupportTable.Rows.Count
        If Me.cboTable.EditValue Is Nothing And mSupportTable.Rows.Count > 0 Then Me.cboTable.EditValue = mSupportTable.Rows(0)("id")
    End Sub
    ''' <summary>
    ''' Builds a standalone grid whose view allows adding rows at the bottom and resizing rows, with
    ''' a 50-pixel top-aligned header and no group panel.
    ''' </summary>
    Private Function createASheet() As DevExpress.XtraGrid.GridControl
        Dim grd As New GridControl
        Dim grv As New GridView
        grv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        grv.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        grv.OptionsCustomization.AllowRowSizing = True
        grd.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {grv})
        grv.GridControl = grd
        grv.Appearance.HeaderPanel.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        grv.ColumnPanelRowHeight = 50
        grv.OptionsView.ShowGroupPanel = False
        grd.MainView = grv
        Return grd
    End Function

    Private Function getTableColumns(ByVal tableNameID As String) As DataTable
        Dim param() As System.Data.SqlClient.SqlParameter = New SqlParameter(1) {}
        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "columns"

        param(1) = New SqlParameter("@tableName", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = tableNameID

        Dim ds As DataSet
        ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString,
                                                           CommandType.StoredProcedure, mImportProc, param)
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Runs on every table change, including the selection made by mapDefaultTable. It reloads the
    ''' row procedure and the column list, then re-maps every column by caption. With no table or no
    ''' column list, the column choices are cleared but existing mappings keep their values.
    ''' </summary>
    Private Sub cboTable_EditValueChanged(sender As Object, e As System.EventArgs) Handles cboTable.EditValueChanged
        mColumns = Nothing
        If Me.cboTable.EditValue IsNot Nothing Then
            getImportStoreProcedure()
            mColumns = getTableColumns(Me.cboTable.EditValue.ToString)
            If mColumns IsNot Nothing Then
                Me.cboColumns.DataSource = mColumns
                cboColumns.DropDownRows = mColumns.Rows.Count
                performAutoMapColumn(mColumns)
            Else
                Me.cboColumns.DataSource = mColumns
            End If
        Else
            Me.cboColumns.DataSource = mColumns
        End If
    End Sub
    Private Sub performAutoMapColumn(ByVal columns As DataTable)
        For Each item As ColumnInplaceEditorHelper In mMapping
            Dim founded As Boolean = False
            Dim caption As String = item.gridColumn.GetTextCaption
            For Each colRow As DataRow In columns.Rows
                If colRow("excelcol").ToString = caption Then
                    item.EditValue = colRow("par").ToString
                    founded = True
                    Exit For
                End If
            Next
            If Not founded Then item.EditValue = ""
        Next
    End Sub
    ''' <summary>
    ''' Shows a message box for the first problem and returns False: either no target table is
    ''' selected, or a required parameter is named by no mapping. When no column list was loaded,
    ''' only the table check applies.
    ''' </summary>
    Public ReadOnly Property isValid As Boolean
        Get
            If Me.cboTable.EditValue Is Nothing Then
                XtraMessageBox.Show(String.Format("Please select 'Import to' for sheet {0}", mExcelSheetName),
                                    "Invalid",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            '---check requirement parameters match.
            If mColumns Is Nothing Then Return True
            For Each row As DataRow In mColumns.Rows
                ' Required parameters are found by exact name through getColumnMapping, so a
                ' mapping must carry the par text exactly.
                If CBool(row("isrequired")) = True Then
                    Dim mapping As ColumnInplaceEditorHelper = getColumnMapping(row("par").ToString)
                    If mapping Is Nothing OrElse mapping.EditValue Is Nothing OrElse mapping.EditValue.ToString.Trim.Length = 0 Then
                        XtraMessageBox.Show(String.Format("Please select a mapping column for '{0}'", row("excelcol").ToString),
                                            "Invalid",
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Returns the first mapping whose chosen parameter equals the name exactly; when two columns
    ''' map to the same parameter, only the first is found.
    ''' </summary>
    Private Function getColumnMapping(ByVal parameterName As String) As ColumnInplaceEditorHelper
        For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
            If mapping.EditValue IsNot Nothing AndAlso mapping.EditValue.ToString = parameterName Then Return mapping
        Next
        Return Nothing
    End Function

    Private Sub cmdImport_Click(sender As System.Object, e As System.EventArgs) Handles cmdImport.Click
        ' The button stays disabled until Finally, so clicks during the DoEvents loop in Import
        ' cannot start a second run. Errors arrive already prefixed with the sheet name.
        Me.cmdImport.Enabled = False
        Try
            If Import() = True Then
                XtraMessageBox.Show(String.Format("{0} were imported successfully!", Me.mExcelSheetName),
                                    "OK",
                                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.cmdImport.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' m_StoreProcedure and m_Submode are read for the table chosen during InitMe. Choosing
    ''' another table later reloads these two values along with the column list.
    ''' </summary>
    Private Sub getImportStoreProcedure()
        Dim param() As System.Data.SqlClient.SqlParameter = New SqlParameter(1) {}
        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "import"

        param(1) = New SqlParameter("@tableName", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        ' The value passed here is the id of the selected table row.
        param(1).Value = Me.cboTable.EditValue.ToString

        Dim ds As DataSet
        ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString,
                                                           CommandType.StoredProcedure, mImportProc, param)
        ' Only the first returned row is read: sp becomes the row procedure, and SubMode is later
        ' sent as @submode.
        m_StoreProcedure = ds.Tables(0).Rows(0)("sp").ToString
        m_Submode = ds.Tables(0).Rows(0)("SubMode").ToString
    End Sub
    Public Function Import() As Boolean
        ' Pending grid edits are posted and every mapping editor is closed before validation, so
        ' values still being typed are counted.
        Me.GridView1.CloseEditor()
        Me.GridView1.PostEditor()
        mData.AcceptChanges()

        For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
            mapping.CloseEditor()
        Next
        If Not Me.isValid Then Return False
        ' An empty procedure name means the selected table offers no import.
        If m_StoreProcedure.Length = 0 Then
            XtraMessageBox.Show(String.Format("Import is not supported for table {0}", Me.cboTable.Text),
                                    "Not Support",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Try
            Me.ProgressBarControl1.EditValue = 0
            Me.ProgressBarControl1.Properties.Maximum = mData.Rows.Count
            ' For this procedure, the data is bulk-loaded. The staging table is truncated, then
            ' mapped columns are copied with SqlBulkCopy, using the parameter name without @ as
            ' the destination column. The procedure is then called once with @mode bulk_import.
            ' For example, field Code mapped to @code copies into column code. The progress bar is
            ' not advanced on this path.
            If m_StoreProcedure = "procImportInternal_UBDRef" Then
                'this store support bulk-insert
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString,
                               CommandType.Text, "truncate table import_UBDRef", Nothing)
                Using bulkInsert As New SqlBulkCopy(Utils.ConnectionString)
                    bulkInsert.DestinationTableName = "import_UBDRef"
                    ' Zero removes the time limit on the bulk copy.
                    bulkInsert.BulkCopyTimeout = 0
                    For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
                        If mapping.EditValue IsNot Nothing AndAlso mapping.EditValue.ToString.Trim.Length > 0 Then
                            bulkInsert.ColumnMappings.Add(mapping.gridColumn.FieldName, mapping.EditValue.ToString.Replace("@", ""))
                        End If
                    Next
                    bulkInsert.WriteToServer(Me.mData)
                End Using
                Dim bulkParam As List(Of System.Data.SqlClient.SqlParameter) = New List(Of SqlParameter)
                Dim itemParams As System.Data.SqlClient.SqlParameter

                itemParams = New SqlParameter("@mode", SqlDbType.VarChar)
                itemParams.Direction = ParameterDirection.Input
                itemParams.Value = "bulk_import"
                bulkParam.Add(itemParams)
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procImportInternal_UBDRef", bulkParam.ToArray)
                Return True
            End If

            Me.loProgress.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.ProgressBarControl1.Properties.PercentView = True
            Me.ProgressBarControl1.Properties.ShowTitle = True
            Dim data As DataSet = Nothing
            Dim param As List(Of System.Data.SqlClient.SqlParameter) = New List(Of SqlParameter)
            Dim itemparam As System.Data.SqlClient.SqlParameter = Nothing
            ' Each row gets a fresh list: @mode import, @submode, one VarChar parameter per mapped
            ' column holding its trimmed text, with DBNull sent as an empty string, and @userId
            ' when isAppendUserID is set.
            For Each row As DataRow In Me.mData.Rows
                param.Clear()
                itemparam = New SqlParameter("@mode", SqlDbType.VarChar)
                itemparam.Direction = ParameterDirection.Input
                itemparam.Value = "import"
                param.Add(itemparam)
                itemparam = New SqlParameter("@submode", SqlDbType.VarChar)
                itemparam.Direction = ParameterDirection.Input
                itemparam.Value = m_Submode
                param.Add(itemparam)
                For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
                    If mapping.EditValue IsNot Nothing AndAlso mapping.EditValue.ToString.Trim.Length > 0 Then
                        If Not System.DBNull.Value.Equals(row(mapping.gridColumn.FieldName)) Then
                            itemparam = New SqlParameter(mapping.EditValue.ToString, SqlDbType.VarChar)
                            itemparam.Direction = ParameterDirection.Input
                            itemparam.Value = row(mapping.gridColumn.FieldName).ToString.Trim
                            param.Add(itemparam)
                        Else
                            itemparam = New SqlParameter(mapping.EditValue.ToString, SqlDbType.VarChar)
                            itemparam.Direction = ParameterDirection.Input
                            itemparam.Value = ""
                            param.Add(itemparam)
                        End If
                    End If
                Next
                If m_isAppendUserID Then
                    itemparam = New SqlParameter("@userId", SqlDbType.Int)
                    itemparam.Direction = ParameterDirection.Input
                    itemparam.Value = GlobalApp.UsUserID
                    param.Add(itemparam)
                End If
                data = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString,
                                                               CommandType.StoredProcedure, m_StoreProcedure, param.ToArray)
                'support import SupplierType color.
                If data.Tables.Count > 0 AndAlso data.Tables(0).Rows.Count > 0 Then
                    If CStr(data.Tables(0).Rows(0)("tablename")) = "SupplierType" Then
                        processSupplierType(data.Tables(0))
                    End If
                End If

                Me.ProgressBarControl1.Increment(1)
                ' DoEvents lets the progress bar repaint between rows, since the loop runs on the
                ' UI thread.
                Application.DoEvents()
            Next
            Return True
        Catch ex As Exception
            ' The loop stops at the failing row, and the error is rethrown with the sheet name in
            ' front.
            Throw New Exception("Table=" & mExcelSheetName & vbCrLf & "Err:" & ex.Message)
        Finally
            ' The progress item is hidden again whether the import ended normally or by an error.
            Me.loProgress.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End Try
    End Function
    ''' <summary>
    ''' Keeps a supplier type's color in the SystemColors XML of SystemSetting. It loads the stored
    ''' XML, or starts an empty SystemColors root. It then updates the Color child of the
    ''' SupplierType element whose ID equals the returned id, or appends a new element, and writes
    ''' the whole XML back. Any error is swallowed, so the import goes on.
    ''' </summary>
    Private Sub processSupplierType(ByVal data As DataTable)
        If data.Rows.Count <> 0 Then
            Dim pId As Long = CLng(data.Rows(0)("id"))
            Try
                Dim systemColorString As String = ""
                Dim sysDataSet As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 SystemColors from SystemSetting", Nothing)
                If sysDataSet.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(sysDataSet.Tables(0).Rows(0)("SystemColors")) Then
                    systemColorString = sysDataSet.Tables(0).Rows(0)("SystemColors").ToString
                End If
                Dim xDoc As System.Xml.XmlDocument
                If systemColorString.Length > 0 Then
                    xDoc = New System.Xml.XmlDocument
                    xDoc.LoadXml(systemColorString)
                Else
                    xDoc = New System.Xml.XmlDocument
                    Dim rootElement As Xml.XmlElement = xDoc.CreateElement("SystemColors")
                    xDoc.AppendChild(rootElement)
                End If
                If xDoc IsNot Nothing Then
                    Dim lst As Xml.XmlNodeList = xDoc.DocumentElement.GetElementsByTagName("SupplierType")
                    Dim scItem As Xml.XmlElement = Nothing
                    Dim Id As String = String.Empty
                    Dim isUpdate As Boolean = False
                    For Each node As System.Xml.XmlElement In lst
                        If node.GetType Is GetType(System.Xml.XmlElement) Then
                            scItem = node
                            Id = scItem.GetAttribute("ID")
                            If Id <> Nothing Then
                                If CDbl(Id) = pId Then
                                    ' The first child is taken as the Color element, matching the
                                    ' layout this routine writes when it appends one.
                                    scItem.ChildNodes(0).InnerText = data.Rows(0)("color").ToString
                                    isUpdate = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If isUpdate = False Then
                        Dim newNode As Xml.XmlNode = xDoc.CreateElement("SupplierType")
                        Dim attrID As Xml.XmlAttribute = xDoc.CreateAttribute("ID")
                        attrID.InnerText = pId.ToString
                        newNode.Attributes.Append(attrID)
                        Dim newColorNode As Xml.XmlNode = xDoc.CreateNode(Xml.XmlNodeType.Element, "Color", "")
                        newColorNode.InnerText = data.Rows(0)("color").ToString
                        newNode.AppendChild(newColorNode)
                        ' The root is found by its name, so stored XML with a different root
                        ' element cannot take new entries.
                        xDoc.SelectSingleNode("SystemColors").AppendChild(newNode)
                    End If
                    Dim param() As System.Data.SqlClient.SqlParameter = New SqlParameter(0) {}

                    param(0) = New SqlParameter("@SystemColors", SqlDbType.NVarChar)
                    param(0).Direction = ParameterDirection.Input
                    param(0).Value = xDoc.InnerXml
                    ' The statement has no WHERE clause, so the same XML is written to every
                    ' SystemSetting row.
                    Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update SystemSetting set SystemColors=@SystemColors", param)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Runs the same commit steps as the start of Import: posts the grid edit, accepts changes and
    ''' closes every mapping editor.
    ''' </summary>
    Public Sub SubitChanges()
        Me.GridView1.CloseEditor()
        Me.GridView1.PostEditor()
        mData.AcceptChanges()
        For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
            mapping.CloseEditor()
        Next
    End Sub
    ''' <summary>
    ''' Returns an empty string when all rows were sent, or a message for the first failed
    ''' precondition. Each row's own outcome goes into the two named columns, not into the return
    ''' value.
    ''' </summary>
    Public Function ValidateRows(ByVal errorColumn As String, ByVal isValidateColumn As String) As String
        SubitChanges()
        If Not mData.Columns.Contains(errorColumn) Then
            Return String.Format("Column Not Found {0}", errorColumn)
        End If
        If Not mData.Columns.Contains(isValidateColumn) Then
            Return String.Format("Column Not Found {0}", isValidateColumn)
        End If

        If m_StoreProcedure.Length = 0 Then
            Return String.Format("Import is not supported for table {0}", Me.cboTable.Text)
        End If
        If Not Me.isValid Then
            Return String.Format("Invalid settings for sheet {0}", mExcelSheetName)
        End If
        For Each row As DataRow In mData.Rows
            ValidateRow(row, errorColumn, isValidateColumn)
        Next
        Return ""
    End Function
    Public Sub ValidateRow(ByVal ValidatedRow As DataRow, ByVal errorColumn As String, ByVal isValidateColumn As String)
        ' Checked for every row; ValidateRows checks it once before its loop, so an invalid
        ' mapping shows its message box only once there.
        If Not Me.isValid Then Return
        If Not mData.Columns.Contains(errorColumn) Then
            XtraMessageBox.Show(String.Format("Column Not Found {0}", errorColumn),
                                    "Invalid",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If Not mData.Columns.Contains(isValidateColumn) Then
            XtraMessageBox.Show(String.Format("Column Not Found {0}", isValidateColumn),
                                    "Invalid",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        If m_StoreProcedure.Length = 0 Then
            XtraMessageBox.Show(String.Format("Import is not supported for table {0}", Me.cboTable.Text),
                                    "Not Support",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Try
            ' Results are reset first, so a message from an earlier run never survives.
            ValidatedRow(errorColumn) = ""
            ValidatedRow(isValidateColumn) = False
            Dim param As List(Of System.Data.SqlClient.SqlParameter) = New List(Of SqlParameter)
            Dim itemParam As System.Data.SqlClient.SqlParameter = Nothing
            itemParam = New SqlParameter("@mode", SqlDbType.VarChar)
            itemParam.Direction = ParameterDirection.Input
            itemParam.Value = "validate"
            param.Add(itemParam)
            itemParam = New SqlParameter("@submode", SqlDbType.VarChar)
            itemParam.Direction = ParameterDirection.Input
            itemParam.Value = m_Submode
            param.Add(itemParam)
            For Each mapping As ColumnInplaceEditorHelper In Me.mMapping
                If mapping.EditValue IsNot Nothing AndAlso mapping.EditValue.ToString.Trim.Length > 0 Then
                    If Not System.DBNull.Value.Equals(ValidatedRow(mapping.gridColumn.FieldName)) Then
                        itemParam = New SqlParameter(mapping.EditValue.ToString, SqlDbType.VarChar)
                        itemParam.Direction = ParameterDirection.Input
                        itemParam.Value = ValidatedRow(mapping.gridColumn.FieldName).ToString.Trim
                        param.Add(itemParam)
                    Else
                        itemParam = New SqlParameter(mapping.EditValue.ToString, SqlDbType.VarChar)
                        itemParam.Direction = ParameterDirection.Input
                        itemParam.Value = ""
                        param.Add(itemParam)
                    End If
                End If
            Next
            itemParam = New SqlParameter("@isValid_", SqlDbType.Bit)
            itemParam.Direction = ParameterDirection.Output
            itemParam.Value = False
            param.Add(itemParam)

            Dim ErrMsg As System.Data.SqlClient.SqlParameter = New SqlParameter("@ErrMsg_", SqlDbType.NVarChar, 2000)
            ErrMsg.Direction = ParameterDirection.Output
            ErrMsg.Value = ""
            param.Add(ErrMsg)

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, m_StoreProcedure, param.ToArray)
            ValidatedRow(errorColumn) = ErrMsg.Value.ToString
            ' itemParam still refers to the @isValid_ output, the last parameter it was assigned.
            ValidatedRow(isValidateColumn) = itemParam.Value
        Catch ex As Exception
            ValidatedRow(errorColumn) = ex.Message
            ValidatedRow(isValidateColumn) = False
        End Try
        ' Accepting the row keeps the written results from showing as pending edits.
        ValidatedRow.AcceptChanges()
    End Sub

#End Region

End Class
