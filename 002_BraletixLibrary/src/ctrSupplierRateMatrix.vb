' Shows a supplier rate matrix in a tree and lets the user pick or override the rate applied to a
' booking. RefreshMe stores the booking context (date, machine, supplier machine, supplier,
' attachment list) and then rebuilds the tree, which nests supplier heading, asset, rate and
' attachment cost nodes. Rate types are read lazily into a dictionary and a filter combo before
' the first build, and the filter combo and attachments checkbox rebuild the tree when they
' change. Right-clicking a rate node offers "Use Selected Rate", which fills the current rate type
' and the rate text; the read-only properties then report either that selection or the override
' values, depending on the override checkbox.
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes

Public Class ctrSupplierRateMatrix

#Region "Variables"

    ''' <summary>
    ''' Combo item pairing a rate type ID with its name; ToString supplies the text the combo shows,
    ''' and the ID -1 marks the "View All" entry, which the tree build treats as no filter.
    ''' </summary>
    Private Class RateTypeItem
        Private _rateTypeID As Int32 = -1
        Private _typeName As String = String.Empty

        Public Sub New(ByVal rateTypeID As Int32, ByVal typeName As String)
            _rateTypeID = rateTypeID
            _typeName = typeName
        End Sub

        Public Overrides Function ToString() As String
            Return _typeName
        End Function

        Public ReadOnly Property RateTypeID As Int32
            Get
                Return _rateTypeID
            End Get
        End Property

        Public ReadOnly Property TypeName As String
            Get
                Return _typeName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Rate type ID to name lookup filled by LoadRateMatrixRateTypes; a non-empty dictionary is
    ''' what marks rate types as loaded, and it supplies the label of each rate node.
    ''' </summary>
    Private m_listOfRateTypes As Dictionary(Of Int32, String) = Nothing
    Private mMachineID As Int64 = 0
    Private mSupplierId As Int64 = 0


    Private mlistOfAttachmentIDs As String = String.Empty

    Private mBookingDate As Date

    Private mSupplierMachineID As Int64 = 0
    ''' <summary>
    ''' Machine name shown in brackets after each supplier heading; RefreshMe only replaces it when
    ''' given a positive machine ID, otherwise the previous value stays.
    ''' </summary>
    Private mMachineName As String = ""
    ''' <summary>
    ''' Machine whose rates are listed: equals mMachineID unless a supplier machine is given and
    ''' found, in which case that record's MachineID drives both the attachment query and the rate
    ''' filter.
    ''' </summary>
    Private mRateMachineID As Int64 = 0

#End Region

#Region "Methods"

    ''' <summary>
    ''' Every field must be set before LoadSupplierRatesMatrix runs at the end, since the tree build
    ''' reads them all; bindRateType runs first so both rate combos have lookup data before any
    ''' saved value is shown.
    ''' </summary>
    Public Sub RefreshMe(ByVal BookingDate As Date, ByVal MachineID As Int64, ByVal SupplierMachineID As Int64, ByVal SupplierId As Int64, ByVal listOfAttachmentIDs As String)
        bindRateType()

        mSupplierMachineID = SupplierMachineID
        mBookingDate = BookingDate
        mlistOfAttachmentIDs = listOfAttachmentIDs
        mMachineID = MachineID
        mSupplierId = SupplierId

        If MachineID > 0 Then
            mMachineName = DAL.MachineExtended.getMachineName(CInt(MachineID))
        End If

        ' For example MachineID 10 with supplier machine 55 whose MachineID is 12 gives
        ' mRateMachineID 12; with supplier machine 0, or one that is not found, it stays 10.
        mRateMachineID = mMachineID
        If mSupplierMachineID > 0 Then
            Dim supplierMachine As DAL.SupplierMachine = DAL.SupplierMachine.SelectSupplierMachine(CInt(mSupplierMachineID))
            If supplierMachine IsNot Nothing Then
                mRateMachineID = supplierMachine.MachineID
            End If
        End If

        LoadSupplierRatesMatrix()
    End Sub

    ''' <summary>
    ''' Locks the user-facing editors; turning off Editable on the tree also stops the right-click
    ''' menu, because the popup handler only adds its item while the tree is editable.
    ''' </summary>
    Public Sub SetReadOnly()
        chkShowAllAttachments.Properties.ReadOnly = True
        chkSelectedSupplierRate.Properties.ReadOnly = True
        chkOverrideSupplierRate.Properties.ReadOnly = True
        treeSupplierRatesMatrix.OptionsBehavior.Editable = False
    End Sub

#Region "select form value"

    ''' <summary>
    ''' Returns the override rate type when override is checked, otherwise the rate type chosen from
    ''' the matrix; an empty combo gives 0.
    ''' </summary>
    Public ReadOnly Property SelectedRateTypeID As Integer
        Get
            Dim retVal As Integer

            If chkOverrideSupplierRate.Checked Then
                If cboOverWriteRateType.EditValue IsNot Nothing Then
                    retVal = CInt(cboOverWriteRateType.EditValue)
                Else
                    retVal = 0
                End If

            Else
                If cboCurrentRate.EditValue IsNot Nothing Then
                    retVal = CInt(cboCurrentRate.EditValue)
                Else
                    retVal = 0
                End If
            End If

            Return retVal
        End Get
    End Property

    Public ReadOnly Property SelectedRate As String
        Get
            Return txtSelectRate.Text
        End Get
    End Property

    Public ReadOnly Property OverrideSupplierRate As Boolean
        Get
            Return chkOverrideSupplierRate.Checked
        End Get
    End Property

    ''' <summary>
    ''' The override amount only counts while override is checked; otherwise 0 is reported even if
    ''' the spin editor still holds a value.
    ''' </summary>
    Public ReadOnly Property SupplierRate As Decimal
        Get
            Dim rate As Decimal

            If chkOverrideSupplierRate.Checked Then
                rate = spOverwriteRate.Value
            Else
                rate = 0
            End If

            Return rate
        End Get
    End Property

    Public ReadOnly Property SelectRate As String
        Get
            Return txtSelectRate.Text
        End Get
    End Property

    ''' <summary>
    ''' Extracts the leading amount from the selection text built by SelectSupplierRate_Clicked.
    ''' Example: "$120.00 - Bucket: $15.00" followed by a "Min Hire: 4.00" line becomes "120.00 -
    ''' Bucket: 15.00" once "$" is removed, keeps only the first line, is cut just before the space
    ''' preceding the first "-", and parses as 120.00.
    ''' </summary>
    Public ReadOnly Property RateAsNumeric As Decimal
        Get
            Dim rate As Decimal = Nothing

            If txtSelectRate.Text.Length > 0 Then
                Dim rateString As String = txtSelectRate.Text.Trim().Replace("$", "").Trim()

                ' Only the first line is parsed, so the appended Min Hire line never affects the
                ' amount.
                Dim lineEnd As Integer = rateString.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf})
                If lineEnd >= 0 Then
                    rateString = rateString.Substring(0, lineEnd)
                End If

                If rateString.Contains("-") Then
                    ' Cuts one character before the dash, which drops the space of the " - "
                    ' joiner.
                    rateString = rateString.Substring(0, rateString.IndexOf("-") - 1)
                End If
                rateString = rateString.Trim

                ' The TryParse result is not checked; a failed parse sets rate to 0.
                Decimal.TryParse(rateString, rate)
            End If

            Return rate
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Binds the rate type table to both lookups only while the override combo has no data source,
    ''' so repeated calls from RefreshMe and both SetBookingRate overloads query the database once.
    ''' The current rate combo gets a copy of the table so the two editors do not share one
    ''' DataTable instance.
    ''' </summary>
    Private Sub bindRateType()
        Dim ds As DataSet

        If cboOverWriteRateType.Properties.DataSource Is Nothing Then
            ds = DAL.RateType.SelectAllRateType
            cboOverWriteRateType.Properties.DataSource = ds.Tables(0)
            cboOverWriteRateType.Properties.DisplayMember = "TypeName"
            cboOverWriteRateType.Properties.ValueMember = "RateTypeID"

            cboCurrentRate.Properties.DataSource = ds.Tables(0).Copy
            cboCurrentRate.Properties.DisplayMember = "TypeName"
            cboCurrentRate.Properties.ValueMember = "RateTypeID"
        End If


    End Sub

    'for create booking form
    Public Sub SetBookingRate(ByVal civilProjectId As Integer)
        ' Sets up the control for a new booking: the matrix-selected rate and rate type are
        ' hidden, override is forced on and its checkbox hidden, so only the override type and
        ' amount are edited, preset from the civil project where it has values.
        bindRateType()
        loRate.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        loRateType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        chkOverrideSupplierRate.Checked = True
        loOverwrite.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' Run directly so the editor unlocking and the copy of the current rate type into the
        ' override combo happen even when the box was already checked, since assigning Checked
        ' raises CheckedChanged only when the value changes.
        chkOverrideSupplierRate_CheckedChanged(chkOverrideSupplierRate, Nothing)

        cboOverWriteRateType.Properties.ReadOnly = False
        spOverwriteRate.Properties.ReadOnly = False

        Dim civilProject As DataRow = DAL.CiviProjects.selectProject(civilProjectId)

        If civilProject IsNot Nothing Then
            ' DBNull columns are skipped so the editors keep their current values instead of
            ' failing the conversion.
            If Not DBNull.Value.Equals(civilProject("RateTypeId")) Then
                cboOverWriteRateType.EditValue = civilProject("RateTypeId")
            End If

            If Not DBNull.Value.Equals(civilProject("Rate")) Then
                spOverwriteRate.Value = CType(civilProject("Rate"), Decimal)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Restores a saved booking's rate state. The two branches keep the combos exclusive: with
    ''' override on, the current rate combo is cleared and the override editors take the booking's
    ''' type and amount; with override off, the override editors are locked and emptied and the
    ''' booking's type goes to the current rate combo. A RateTypeID of 0 or less leaves the combo as
    ''' it was.
    ''' </summary>
    Public Sub SetBookingRate(ByVal booking As DAL.Booking)
        bindRateType()

        txtSelectRate.Text = booking.Rate

        ' Assigning Checked can raise chkOverrideSupplierRate_CheckedChanged, which may copy the
        ' current rate type into the override combo; the branch below then sets the final values.
        chkOverrideSupplierRate.Checked = booking.isOverrideSupplierRate

        If booking.isOverrideSupplierRate Then
            cboOverWriteRateType.Properties.ReadOnly = False

            cboCurrentRate.EditValue = Nothing

            If booking.RateTypeID > 0 Then
                cboOverWriteRateType.EditValue = booking.RateTypeID
            End If
            spOverwriteRate.Value = booking.OverrideSupplierRate
            spOverwriteRate.Properties.ReadOnly = False
        Else
            cboOverWriteRateType.Properties.ReadOnly = True

            spOverwriteRate.Properties.ReadOnly = True

            If booking.RateTypeID > 0 Then
                cboCurrentRate.EditValue = booking.RateTypeID
            End If
            spOverwriteRate.Value = 0
            cboOverWriteRateType.EditValue = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rate types count as loaded only when the dictionary exists and holds at least one entry, so
    ''' an empty rate type table makes each build try loading again.
    ''' </summary>
    Private Function CheckIfRateTypesHaveBeenLoaded() As Boolean
        Try
            If (m_listOfRateTypes IsNot Nothing AndAlso m_listOfRateTypes.Count > 0) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


#Region "Load Rate Type"

    ''' <summary>
    ''' Fills the dictionary and the filter combo from the rate type table, adding "-- View All --"
    ''' last and selecting it so the first build lists every rate type. The change handler is
    ''' detached meanwhile so clearing, adding and selecting items do not trigger a rebuild
    ''' mid-load; Finally reattaches it on every path. Returns False when there is no table or
    ''' loading throws, and the caller then skips the build.
    ''' </summary>
    Private Function LoadRateMatrixRateTypes() As Boolean
        RemoveHandler comboRateType.SelectedIndexChanged, AddressOf comboRateType_SelectedIndexChanged
        Try
            Dim ds As DataSet = DAL.RateType.SelectAllRateType()

            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                'first time loading so clearing items
                m_listOfRateTypes = New Dictionary(Of Int32, String)
                comboRateType.Properties.Items.Clear()

                'load rate types.
                For Each row As DataRow In ds.Tables(0).Rows
                    ' Dictionary.Add throws on a repeated RateTypeID, which lands in the Catch and
                    ' reports the load as failed.
                    m_listOfRateTypes.Add(row.Item("RateTypeID"), row.Item("TypeName").ToString)
                    comboRateType.Properties.Items.Add(New RateTypeItem(row.Item("RateTypeID"), row.Item("TypeName").ToString))
                Next
                Dim item As New RateTypeItem(-1, "-- View All --")
                comboRateType.Properties.Items.Add(item)
                comboRateType.SelectedItem = item
                comboRateType.Properties.DropDownRows = m_listOfRateTypes.Count
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Errors.LogError.Write("System error loading supplier matrix rate - rate type.", "Suppliers matrix rate type was not loaded due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, Errors.HandledExceptionManager.UserErrorDefaultButton.Default)
            Return False
        Finally
            AddHandler comboRateType.SelectedIndexChanged, AddressOf comboRateType_SelectedIndexChanged
        End Try
    End Function

#End Region

#Region "Load Rate Grid"

    ''' <summary>
    ''' Entry point for every rebuild (RefreshMe, the attachments checkbox and the filter combo):
    ''' loads rate types on first use, then builds the tree for the selected filter item. With
    ''' nothing selected in the filter combo the tree is left as it is.
    ''' </summary>
    Private Sub LoadSupplierRatesMatrix()
        Try
            If Not CheckIfRateTypesHaveBeenLoaded() Then
                If Not LoadRateMatrixRateTypes() Then
                    Exit Sub
                End If
            End If

            Dim tmpRateTypeItem As RateTypeItem = TryCast(comboRateType.SelectedItem, RateTypeItem)
            If tmpRateTypeItem IsNot Nothing Then
                LoadSupplierRatesMatrix(chkShowAllAttachments.Checked, tmpRateTypeItem)
            End If
        Catch ex As Exception
            Errors.LogError.Write("System error loading supplier rates matrix.", "Supplier rates matrix were not loaded due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, Errors.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Builds four node levels: supplier heading (0), asset from machine config (1), rate (2) and
    ''' attachment cost (3). Each node carries supplier ID, supplier machine ID, rate ID (-1 on
    ''' headings and assets), a label, cost text and units text. allowZeroCostAttachments comes from
    ''' the show-all checkbox and decides whether attachments costing 0 are listed.
    ''' </summary>
    Private Sub LoadSupplierRatesMatrix(ByVal allowZeroCostAttachments As Boolean, ByVal tmpRateTypeItem As RateTypeItem)

        Try
            ' Cleared before the query, so a failed load leaves an empty tree.
            treeSupplierRatesMatrix.Nodes.Clear()

            Using ds As DataSet = DAL.SupplierMachineAttachmentExtended.SelectAllSupplierMachinesWithAttachmentsByMachine(mRateMachineID, mlistOfAttachmentIDs, mSupplierId)

                If ds IsNot Nothing Then

                    Dim attachmentCost As Decimal = 0

                    Dim supplierName As String = String.Empty
                    Dim lastLoadedSupplierID As Int32 = 0
                    Dim lastSupplierNode As TreeListNode = Nothing

                    Dim rateTypeName As String = String.Empty

                    Dim UnitsDisplay As String = String.Empty

                    Dim supplierRateRootNode As TreeListNode = Nothing

                    ' Unbound loading stays suspended during the loop and is resumed in Finally,
                    ' so an exception part-way still ends the load before the outer Catch logs it.
                    treeSupplierRatesMatrix.BeginUnboundLoad()
                    Try
                    'for each supplier and machine
                    For Each row As DataRow In ds.Tables(0).Rows
                        Dim supplierMachineID As Int32 = CType(row("SupplierMachineID"), Int32)
                        Dim supplierID As Int32 = CType(row("SupplierID"), Int32)
                        supplierName = row("SupplierName").ToString

                        ' A supplier machine is listed when it is the one already on this booking,
                        ' or when the booking check for the booking date returns 0; OrElse skips
                        ' the database check for the booking's own machine.
                        If mSupplierMachineID = supplierMachineID OrElse DAL.SupplierMachineExtended.CheckIfSupplierMachineHasBooking(mBookingDate, supplierMachineID, 0) = 0 Then

                            Dim supplierRates As List(Of DAL.SupplierRates) = DAL.SupplierRatesExtended.SelectSupplierRates_By_SupplierMachineIDOnly(supplierMachineID)
                            If supplierRates IsNot Nothing AndAlso supplierRates.Count <> 0 Then
                                Dim newSupplierRates As New List(Of DAL.SupplierRates)
                                For Each objSupplierRates As DAL.SupplierRates In supplierRates
                                    ' Only rates for the rate machine are kept; a supplier machine
                                    ' with none of them adds no nodes, not even a heading.
                                    If objSupplierRates.MachineID = mRateMachineID Then
                                        newSupplierRates.Add(objSupplierRates)
                                    End If
                                Next

                                If newSupplierRates.Count > 0 Then


                                    'first time through loop, creating a heading for the supplier.
                                    If lastLoadedSupplierID = 0 OrElse lastLoadedSupplierID <> supplierID Then
                                        lastLoadedSupplierID = supplierID
                                        supplierRateRootNode = treeSupplierRatesMatrix.AppendNode(New Object() {supplierID, supplierMachineID, -1, supplierName & " (" & mMachineName & ")", String.Empty, String.Empty, String.Empty, String.Empty}, lastSupplierNode)
                                        ' The heading's Tag holds the supplier type colour as an
                                        ' ARGB integer; CustomDrawNodeCell reads it back to colour
                                        ' the text.
                                        supplierRateRootNode.Tag = GlobalApp.SupplierTypeColours(CStr(row("SupplierTypeID"))).ToArgb
                                    End If

                                    'get machine config
                                    Using dt As DataSet = DAL.SupplierMachineConfigExtended.SelectAllSupplierMachineConfig_By_SupplierMachineID(supplierMachineID)
                                        If (dt IsNot Nothing) Then
                                            For Each row1 As DataRow In dt.Tables(0).Rows
                                                Dim itemText As String
                                                If Not String.IsNullOrEmpty(row1("Year").ToString) Then
                                                    If Integer.Parse(CType(row1("Year"), String)) <> 0 Then
                                                        itemText = row1("Year").ToString
                                                    End If
                                                End If

                                                ' One asset node per config row, labelled with its
                                                ' AssetID; the supplier machine's rate nodes go
                                                ' under it.
                                                Dim machNode As TreeListNode = treeSupplierRatesMatrix.AppendNode(New Object() {supplierID, supplierMachineID, -1, "Asset #:" & row1("AssetID"), String.Empty, String.Empty, String.Empty, String.Empty}, supplierRateRootNode)
                                                Dim unit As String = ""

                                                For Each SupplierRate As DAL.SupplierRates In newSupplierRates
                                                    ' RateTypeID -1 is the View All item, which lets
                                                    ' every rate through; otherwise only rates of the
                                                    ' selected type are shown.
                                                    If tmpRateTypeItem.RateTypeID = -1 OrElse SupplierRate.RateTypeID = tmpRateTypeItem.RateTypeID Then
                                                        attachmentCost = SupplierRate.Cost
                                                        If m_listOfRateTypes.ContainsKey(SupplierRate.RateTypeID) Then
                                                            rateTypeName = m_listOfRateTypes.Item(SupplierRate.RateTypeID)
                                                        Else
                                                            rateTypeName = String.Empty
                                                        End If
                                                        unit = ""
                                                        ' The unit word comes from the rate type name: a
                                                        ' name containing "hourly" gives "hr", one
                                                        ' containing "daily" gives "day", compared in lower
                                                        ' case with hourly checked first; other names get no
                                                        ' unit.
                                                        If rateTypeName.ToLower.Contains("hourly") Then
                                                            unit = "hr"
                                                        ElseIf rateTypeName.ToLower.Contains("daily") Then
                                                            unit = "day"
                                                        End If
                                                        ' Units text examples: 8 with a daily type gives "8
                                                        ' days", 1 gives "1 day", 2.5 with an hourly type
                                                        ' gives "2.5 hrs", and 1500 is grouped as "1,500" by
                                                        ' the #,##0.## format; 0 or less gives an empty
                                                        ' cell.
                                                        If SupplierRate.UnitsIncluded > 0 Then
                                                            If SupplierRate.UnitsIncluded > 1 Then
                                                                UnitsDisplay = String.Format("{0:#,##0.##} {1}", SupplierRate.UnitsIncluded, IIf(unit.Length > 0, unit & "s", ""))
                                                            Else
                                                                UnitsDisplay = String.Format("{0:#,##0.##} {1}", SupplierRate.UnitsIncluded, unit)
                                                            End If
                                                        Else
                                                            UnitsDisplay = ""
                                                        End If

                                                        Dim rateNode As TreeListNode = treeSupplierRatesMatrix.AppendNode(New Object() {supplierID, supplierMachineID, SupplierRate.SupplierRatesID, rateTypeName, Format(attachmentCost, "$0.00"), UnitsDisplay, String.Empty, String.Empty}, machNode)

                                                        'loading attachments for rates
                                                        Using dsAttachments As DataSet = DAL.SupplierRatesAttachmentLinkExtended.SelectAllSupplierRatesAttachmentLink_By_SupplierRatesIDWithAttachment(SupplierRate.SupplierRatesID)
                                                            If dsAttachments IsNot Nothing Then
                                                                For Each row2 As DataRow In dsAttachments.Tables(0).Rows
                                                                    ' attachmentCost is reused for each attachment; when
                                                                    ' the Cost value does not parse, TryParse sets it to
                                                                    ' 0, so that attachment is shown only when zero-cost
                                                                    ' attachments are allowed.
                                                                    Decimal.TryParse(row2.Item("Cost"), attachmentCost)
                                                                    If attachmentCost <> 0 OrElse allowZeroCostAttachments Then
                                                                        UnitsDisplay = String.Empty

                                                                        treeSupplierRatesMatrix.AppendNode(New Object() {supplierID, supplierMachineID, SupplierRate.SupplierRatesID, row2.Item("AttachmentName"), Format(attachmentCost, "$0.00"), UnitsDisplay, String.Empty, String.Empty}, rateNode)
                                                                    End If
                                                                Next
                                                            End If
                                                        End Using


                                                    End If


                                                Next
                                                ' Leaves the config loop after its first row, so
                                                ' each supplier machine gets at most one asset node
                                                ' and its rates are listed once.
                                                Exit For
                                            Next
                                        End If
                                    End Using
                                End If
                            End If
                        End If
                    Next
                    Finally
                        treeSupplierRatesMatrix.EndUnboundLoad()
                    End Try
                    ' Expanding and column fitting run after EndUnboundLoad so they work on the
                    ' finished tree.
                    treeSupplierRatesMatrix.ExpandAll()
                    treeSupplierRatesMatrix.BestFitColumns()
                End If
            End Using
        Catch ex As Exception
            Errors.LogError.Write("System error loading supplier matrix rate.", "Suppliers matrix rate was not loaded due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, Errors.HandledExceptionManager.UserErrorDefaultButton.Default)
            Exit Sub
        End Try


    End Sub

#End Region

#End Region

#Region "Form Event"

#Region "Action"

    ''' <summary>
    ''' Rebuilds so the tree reflects whether zero-cost attachments are listed.
    ''' </summary>
    Private Sub chkShowAllAttachments_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAllAttachments.CheckedChanged
        LoadSupplierRatesMatrix()
    End Sub

    Private Sub comboRateType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboRateType.SelectedIndexChanged
        LoadSupplierRatesMatrix()
    End Sub

    ''' <summary>
    ''' Only nodes with a Tag, which the build sets on supplier headings alone, get a fore colour.
    ''' </summary>
    Private Sub treeSupplierRatesMatrix_CustomDrawNodeCell(sender As Object, e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs) Handles treeSupplierRatesMatrix.CustomDrawNodeCell
        If e.Node.Tag IsNot Nothing Then
            e.Appearance.ForeColor = Color.FromArgb(CInt(e.Node.Tag))
        End If

    End Sub

    ''' <summary>
    ''' Handles "Use Selected Rate"; the node comes from the menu item's Tag set in
    ''' PopupMenuShowing. Only level 2 nodes, the rate nodes, with a numeric SupplierRateID cell are
    ''' acted on; headings, assets and attachments do nothing.
    ''' </summary>
    Private Sub SelectSupplierRate_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tmpitem As DXMenuItem = TryCast(sender, DXMenuItem)
            If tmpitem Is Nothing Then Exit Sub
            Dim rootNode As TreeListNode = TryCast(tmpitem.Tag, TreeListNode)
            If rootNode Is Nothing Then Exit Sub

            Dim bContinueWithSelection As Boolean = True
            ' When a rate type is already chosen the user confirms replacing it; No is the default
            ' button, and answering No leaves everything unchanged.
            If cboCurrentRate.EditValue IsNot Nothing Then
                If XtraMessageBox.Show("Are you sure you wish to override your previously selected Rate Selection?", "Rate Selection", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    bContinueWithSelection = False
                End If
            End If

            If bContinueWithSelection Then
                If rootNode IsNot Nothing AndAlso rootNode.Level = 2 AndAlso rootNode.Item("SupplierRateID") IsNot Nothing AndAlso rootNode.Item("SupplierRateID") IsNot DBNull.Value Then
                    Dim SupplierRateID As Integer
                    If Int32.TryParse(rootNode.Item("SupplierRateID"), SupplierRateID) Then
                        Dim SupplierRate As DAL.SupplierRates = DAL.SupplierRates.SelectSupplierRates(SupplierRateID)
                        If SupplierRate IsNot Nothing Then
                            Dim thisRateType As DAL.RateType = DAL.RateType.SelectRateType(SupplierRate.RateTypeID)

                            If thisRateType IsNot Nothing Then
                                ' The rate type is taken from the stored supplier rate record
                                ' rather than the tree, and is cleared when that rate type cannot
                                ' be found.
                                cboCurrentRate.EditValue = thisRateType.RateTypeID
                                ' The selection text starts with the rate node's RateTypeID cell,
                                ' lists each child whose RateTypeID cell is not "$0.00" as
                                ' "SupplierName: value", the first after " - " and the rest after
                                ' ", ", and ends with a Min Hire line; RateAsNumeric relies on
                                ' this layout.
                                Dim tmpRate As String = rootNode.Item("RateTypeID")
                                'loop through the child rates
                                Dim counter As Int32 = 0
                                For Each subNode As TreeListNode In rootNode.Nodes
                                    If Not subNode.Item("RateTypeID").ToString.Equals("$0.00") Then
                                        If counter = 0 Then
                                            tmpRate &= " - " & subNode.Item("SupplierName") & ": " & subNode.Item("RateTypeID")
                                        Else
                                            tmpRate &= ", " & subNode.Item("SupplierName") & ": " & subNode.Item("RateTypeID")
                                        End If
                                        counter += 1
                                    End If
                                Next

                                tmpRate &= vbCrLf & String.Format("Min Hire: {0:#,##0.00}", SupplierRate.MinHire)
                                txtSelectRate.Text = tmpRate
                            Else
                                cboCurrentRate.EditValue = Nothing
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Errors.LogError.Write("System error showing selecting rate.", "On right click option an system error occurred and the context menu was not loaded.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, Errors.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

#End Region

#Region "Rate Override Type"

    ''' <summary>
    ''' Unlocks the override type and amount when checked and seeds the override type from the
    ''' current rate type if one is set; unchecking only locks them, and their values remain but
    ''' SelectedRateTypeID and SupplierRate ignore them while unchecked.
    ''' </summary>
    Private Sub chkOverrideSupplierRate_CheckedChanged(sender As Object, e As EventArgs) Handles chkOverrideSupplierRate.CheckedChanged
        If chkOverrideSupplierRate.Checked = True Then
            cboOverWriteRateType.Properties.ReadOnly = False
            spOverwriteRate.Properties.ReadOnly = False
            If cboCurrentRate.EditValue IsNot Nothing Then
                cboOverWriteRateType.EditValue = cboCurrentRate.EditValue
            End If
        Else
            cboOverWriteRateType.Properties.ReadOnly = True
            spOverwriteRate.Properties.ReadOnly = True
        End If


    End Sub

#End Region

#End Region

#Region "treeSupplierRateMatrix Right click"

    ''' <summary>
    ''' Adds "Use Selected Rate" on a right-click over a cell or column hit that has a node, only
    ''' while the tree is editable; the node travels in the menu item's Tag. Nodes of any level get
    ''' the item, but the click handler acts only on rate nodes.
    ''' </summary>
    Private Sub treeSupplierRatesMatrix_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.PopupMenuShowingEventArgs) Handles treeSupplierRatesMatrix.PopupMenuShowing
        Dim ht As DevExpress.XtraTreeList.TreeListHitInfo = TryCast(sender, DevExpress.XtraTreeList.TreeList).CalcHitInfo(e.Point)

        If ht.HitInfoType = DevExpress.XtraTreeList.HitInfoType.Cell OrElse ht.HitInfoType = DevExpress.XtraTreeList.HitInfoType.Column Then
            If treeSupplierRatesMatrix.OptionsBehavior.Editable Then
                If ht.Node IsNot Nothing Then
                    Dim menuItemSelect As New DXMenuItem("Use Selected Rate", AddressOf SelectSupplierRate_Clicked)
                    menuItemSelect.Tag = ht.Node
                    menuItemSelect.BeginGroup = True
                    e.Menu.Items.Add(menuItemSelect)
                End If
            End If
        End If
    End Sub

#End Region

End Class
