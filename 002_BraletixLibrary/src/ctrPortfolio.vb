' A grid control that lists the portfolios of one source object (an asset, operator, supplier or
' customer) and lets the user add, edit, delete, filter and drag them. Init or
' InitFromSupplierMachineConfigID stores the source id, source type, supplier id and linked config
' ids in fields that later loads and dialogs read. LoadPortfolios queries on a background task and
' then works on the UI thread. It either rebinds a whole new table or merges one changed portfolio
' through updateAsyncData. While a load runs, the toolbar buttons are disabled, and afterwards
' they are restored from permission flags captured on the first Init. A drag starts in the mouse
' handlers, carries the focused DataRow, and is received by DragDrop, which moves that portfolio
' into the asset shown here.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports System.Threading
Imports System.Threading.Tasks
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Public Class ctrPortfolio
    Inherits DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' The table bound to the grid. A full reload replaces it, and a single-portfolio reload edits
    ''' it in place through updateAsyncData.
    ''' </summary>
    Private mData As DataTable
    ''' <summary>
    ''' Chooses which DAL query LoadPortfolios runs and which PortfolioForm constructor arguments
    ''' the add and edit handlers pass.
    ''' </summary>
    Private mSourceType As DAL.PortfolioSource
    Private mSupplierID As Integer = 0
    Private mSourceId As Integer = 0
    ''' <summary>
    ''' A comma-separated list of config ids. Only the asset query receives it.
    ''' </summary>
    Private mLinkedSupplierMachineConfigIds As String = ""
    ''' <summary>
    ''' Stays True until the first Init has run its one-time setup: permissions, the default filter
    ''' and column hiding.
    ''' </summary>
    Private misFirst As Boolean = True
    Private _isReadOnly As Boolean
    Private _AllowDrag As Boolean = False
    Private _AllowDrop As Boolean = False
    ''' <summary>
    ''' The source id of the last load. Init reloads only when the id differs from this, so a first
    ''' Init with source id 0 loads nothing.
    ''' </summary>
    Private mOldId As Integer = 0
    ''' <summary>
    ''' Computed once from permissions and the read-only flag. controlMode restores the add and
    ''' delete buttons from these rather than simply enabling them.
    ''' </summary>
    Private mHasAdd As Boolean
    Private mHasDelete As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' This must be set before the first Init to affect the add and delete buttons, because those
    ''' permission flags are computed only once. It is also passed to the edit dialog.
    ''' </summary>
    Public Property isReadOnly As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    ReadOnly Property SourceId As Integer
        Get
            Return mSourceId
        End Get
    End Property
    ''' <summary>
    ''' Empties the bound table but keeps it bound, and does nothing before the first load. mOldId
    ''' is left unchanged, so a later Init with the same source id will not reload.
    ''' </summary>
    Public Sub Reset()
        If Not mData Is Nothing Then
            mData.Rows.Clear()
        End If
    End Sub

    Property AllowDrag() As Boolean
        Get
            Return _AllowDrag
        End Get
        Set(ByVal value As Boolean)
            _AllowDrag = value
        End Set
    End Property


    ''' <summary>
    ''' The setter forwards the flag to the inner grid, which is the control that raises the drag
    ''' events handled below. The base control's own AllowDrop is not set.
    ''' </summary>
    Public Overrides Property AllowDrop() As Boolean
        Get
            Return _AllowDrop
        End Get
        Set(ByVal value As Boolean)
            _AllowDrop = value
            griPortfolio.AllowDrop = _AllowDrop
        End Set
    End Property

    ''' <summary>
    ''' Looks up the config and then its machine, and does nothing if either lookup returns Nothing.
    ''' It then initializes the grid as an asset portfolio, using the machine id as the source id.
    ''' The linked-id argument must not be Nothing, because its Length is read.
    ''' </summary>
    Public Sub InitFromSupplierMachineConfigID(SupplierMachineConfigID As Integer, LinkedSupplierMachineConfigIds As String)
        Dim cfg As DAL.SupplierMachineConfig = DAL.SupplierMachineConfig.SelectSupplierMachineConfig(SupplierMachineConfigID)
        If Not cfg Is Nothing Then
            Dim device As DAL.SupplierMachine = DAL.SupplierMachine.SelectSupplierMachine(cfg.SupplierMachineID)
            If Not device Is Nothing Then
                ' An empty list is rebuilt from the link table. The parameter is ByVal, so the
                ' caller's string is not changed.
                If LinkedSupplierMachineConfigIds.Length = 0 Then
                    Dim ds = DAL.SupplierMachineConfigLinkExtended.SelectAllSupplierMachineConfigByID(SupplierMachineConfigID)
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' The comma is added only once the string is non-empty. For example, link
                        ' rows 12 and 15 give "12" and then "12,15".
                        LinkedSupplierMachineConfigIds &= IIf(LinkedSupplierMachineConfigIds.Length > 0, ",", "") & row("LinkToSupplierMachineConfigID").ToString
                    Next
                End If
                Init(device.SupplierMachineID, DAL.PortfolioSource.AssetPortfolio, device.SupplierID, LinkedSupplierMachineConfigIds)


                cfg = Nothing
                device = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the source fields on every call. The one-time setup and the reload only run when
    ''' their conditions hold, so repeated calls with the same id are cheap.
    ''' </summary>
    Public Sub Init(sourceId As Integer, sourcetype As DAL.PortfolioSource, SupplierID As Integer, LinkedSupplierMachineConfigIds As String)
        mSourceId = sourceId
        mSourceType = sourcetype
        mSupplierID = SupplierID
        mLinkedSupplierMachineConfigIds = LinkedSupplierMachineConfigIds

        If misFirst Then
            ' Both permission checks are combined with the read-only flag using And, so a
            ' read-only control never gets add or delete, whatever the permissions.
            mHasAdd = NewSecurity.Security.HasAddPermission("Portfolio", 0) And Not _isReadOnly
            mHasDelete = NewSecurity.Security.HasDeletePermission("Portfolio", 0) And Not _isReadOnly
            cmdAdd.Enabled = mHasAdd
            cmdDelete.Enabled = mHasDelete
            ' The handler is detached while the default filter is set, so that setting "Active"
            ' does not start a load of its own. Loading is left to the mOldId check below.
            RemoveHandler cboFilterPortfolio.EditValueChanged, AddressOf cboFilterPortfolio_EditValueChanged
            cboFilterPortfolio.EditValue = "Active"

            ' The ObjectName column is hidden, and removed from the column chooser, for every
            ' source type except asset portfolios.
            If sourcetype <> DAL.PortfolioSource.AssetPortfolio Then
                vwPortfolio.Columns("ObjectName").Visible = False
                vwPortfolio.Columns("ObjectName").OptionsColumn.ShowInCustomizationForm = False
            End If

            ' Once the handler is reattached, each later filter change triggers a full reload.
            AddHandler cboFilterPortfolio.EditValueChanged, AddressOf cboFilterPortfolio_EditValueChanged
            misFirst = False
        End If

        ' Passing 0 asks LoadPortfolios for a full reload, which replaces the bound table.
        If (mOldId <> mSourceId) Then
            LoadPortfolios(0)
            mOldId = mSourceId
        End If
    End Sub

    ''' <summary>
    ''' A full reload with the new filter. LoadPortfolios turns the combo text into the validFlag
    ''' passed to the queries.
    ''' </summary>
    Private Sub cboFilterPortfolio_EditValueChanged(sender As Object, e As EventArgs)
        LoadPortfolios(0)
    End Sub

    ''' <summary>
    ''' Opens the popup attached to the clicked bar link.
    ''' </summary>
    Private Sub bbiFilterOperator_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        CType(e.Link, BarButtonItemLink).ShowPopup()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the record in the database, and only then removes the grid
    ''' row. If the DAL throws, the row stays in the grid and the error message is shown.
    ''' </summary>
    Private Sub cmdDeletePortfolio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdDelete.ItemClick
        Try

            ' When no data row is focused, the result is Nothing and the handler returns without
            ' asking.
            Dim rowView As DataRowView = vwPortfolio.GetRow(vwPortfolio.FocusedRowHandle)
            If rowView Is Nothing Then Return
            If (XtraMessageBox.Show("Are you sure want to delete this portfolio?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                DAL.OperatorPortfolioExtended.DeletePortfolio(rowView("OperatorPortfolioID"))
                vwPortfolio.DeleteRow(vwPortfolio.FocusedRowHandle)
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the focused portfolio. After OK, only that portfolio is fetched
    ''' again and merged, so the rest of the grid keeps its state.
    ''' </summary>
    Private Sub cmdEditPortfolio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdEdit.ItemClick
        Try
            Dim rowView As DataRowView = vwPortfolio.GetRow(vwPortfolio.FocusedRowHandle)
            If rowView Is Nothing Then Return
            Dim frm As PortfolioForm
            ' The source id goes into a different constructor slot for each type: fourth for an
            ' asset, first for an operator and last for a customer. A supplier portfolio passes
            ' only the supplier id. Any other type throws, and the catch below shows the message.
            If mSourceType = DAL.PortfolioSource.AssetPortfolio Then
                frm = New PortfolioForm(0, mSupplierID, rowView("OperatorPortfolioID"), mSourceId, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.OperatorPortfolio Then
                frm = New PortfolioForm(mSourceId, mSupplierID, rowView("OperatorPortfolioID"), 0, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.SupplierPortfolio Then
                frm = New PortfolioForm(0, mSupplierID, rowView("OperatorPortfolioID"), 0, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.CustomerPortfolio Then
                frm = New PortfolioForm(0, 0, rowView("OperatorPortfolioID"), 0, mSourceType, mSourceId)
            Else
                Throw New Exception("Portfolio is not supported")
            End If
            frm.isReadOnly = Me.isReadOnly
            If frm.ShowDialog() = DialogResult.OK Then
                ' A non-zero id takes the merge path in LoadPortfolios. That path updates or
                ' removes this one row and then focuses it.
                LoadPortfolios(rowView("OperatorPortfolioID"))
            End If
            frm.Dispose()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the editor only when the double-click lands on a row or a cell, not on headers or
    ''' empty space. The edit handler does not read its event arguments, so passing Nothing is
    ''' harmless.
    ''' </summary>
    Private Sub viewPortfolio_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles vwPortfolio.DoubleClick
        Dim ea As DevExpress.Utils.DXMouseEventArgs = TryCast(e, DevExpress.Utils.DXMouseEventArgs)
        Dim info As GridHitInfo = TryCast(sender, GridView).CalcHitInfo(ea.Location)
        If info.InRow OrElse info.InRowCell Then
            cmdEditPortfolio_ItemClick(cmdEdit, Nothing)
        End If
    End Sub
    Private Sub cmdAddPortfolio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdAdd.ItemClick
        Try
            ' A source that has not been saved yet (id of 0 or less) cannot own portfolios. The
            ' message names the kind of source that has to be created first.
            If mSourceId <= 0 Then
                Dim errText As String = "Please create the source object before adding portfolio"
                If mSourceType = DAL.PortfolioSource.AssetPortfolio Then
                    errText = "Please create the asset before adding a portfolio"
                ElseIf mSourceType = DAL.PortfolioSource.OperatorPortfolio Then
                    errText = "Please create the operator before adding a portfolio"
                ElseIf mSourceType = DAL.PortfolioSource.SupplierPortfolio Then
                    errText = "Please create the supplier before adding a portfolio"
                ElseIf mSourceType = DAL.PortfolioSource.CustomerPortfolio Then
                    errText = "Please create the customer before adding a portfolio"
                End If
                XtraMessageBox.Show(errText, "Not Ready", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' The constructor slots match the edit handler, with 0 as the portfolio id to mean a
            ' new portfolio.
            Dim frm As PortfolioForm
            If mSourceType = DAL.PortfolioSource.AssetPortfolio Then
                frm = New PortfolioForm(0, mSupplierID, 0, mSourceId, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.OperatorPortfolio Then
                frm = New PortfolioForm(mSourceId, mSupplierID, 0, 0, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.SupplierPortfolio Then
                frm = New PortfolioForm(0, mSupplierID, 0, 0, mSourceType, 0)
            ElseIf mSourceType = DAL.PortfolioSource.CustomerPortfolio Then
                frm = New PortfolioForm(0, 0, 0, 0, mSourceType, mSourceId)
            Else
                Throw New Exception("Portfolio is not supported")
            End If
            If frm.ShowDialog() = DialogResult.OK Then
                ' The new id comes back from the dialog, so the merge path appends the new row and
                ' focuses it instead of reloading everything.
                LoadPortfolios(frm.OperatorPortfolioID)
            End If
            frm.Dispose()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' For rows whose isLinked is true, the default indicator is drawn first with its glyph
    ''' suppressed (ImageIndex -1). An 11x11 chain image is then drawn 3 pixels inside the cell
    ''' bounds, and Handled stops the grid from painting over it.
    ''' </summary>
    Private Sub vwPortfolio_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles vwPortfolio.CustomDrawRowIndicator
        If Not e.Info Is Nothing Then
            If e.Info.IsRowIndicator Then
                Dim row = vwPortfolio.GetDataRow(e.RowHandle)
                If Not row Is Nothing AndAlso row("isLinked") Then
                    e.Info.ImageIndex = -1
                    e.Painter.DrawObject(e.Info)
                    Dim rect As Rectangle = e.Bounds
                    e.Cache.DrawImage(Me.icImages.Images("chain_green"), rect.X + 3, rect.Y + 3, 11, 11)
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts the drag as a Move only when dropping is allowed and the payload holds a DataRow. In
    ''' every other case, including a failure while reading the data, the effect stays at its
    ''' default of None.
    ''' </summary>
    Private Sub griPortfolio_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles griPortfolio.DragOver
        If (_AllowDrop = True) Then
            If e.Data.GetDataPresent(GetType(DataRow)) Then
                Try
                    Dim aRow = CType(e.Data.GetData(GetType(DataRow)), DataRow)
                    If Not aRow Is Nothing Then
                        e.Effect = DragDropEffects.Move
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only for asset portfolios. For other source types, DragOver still shows the move
    ''' cursor, but the drop does nothing. After confirmation, the dragged portfolio is reassigned
    ''' to this asset and the list is fully reloaded.
    ''' </summary>
    Private Sub griPortfolio_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles griPortfolio.DragDrop
        If (_AllowDrop And mSourceType = DAL.PortfolioSource.AssetPortfolio) Then

            If e.Data.GetDataPresent(GetType(DataRow)) Then
                Try
                    Dim aRow = CType(e.Data.GetData(GetType(DataRow)), DataRow)
                    If Not aRow Is Nothing Then
                        If XtraMessageBox.Show("Move this Portfolio to Asset?", "Moving Portfolio", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            DAL.OperatorPortfolioExtended.MoveOperatorPortfolio2AssetPortfolio(aRow("OperatorPortfolioID"), mSourceId)
                            LoadPortfolios(0)
                        End If
                    End If
                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Non-Nothing means a possible drag is pending. It is set by a left press on a data row while
    ''' dragging is allowed, and cleared on mouse-up or on the next press.
    ''' </summary>
    Private m_CurrentHitInfo As GridHitInfo
    ''' <summary>
    ''' Created on the first drag-start press and discarded on mouse-up, so it is rebuilt for each
    ''' new gesture.
    ''' </summary>
    Private imageHelper As DragImageHelper
    Private Sub gcPortfolio_MouseDown(sender As Object, e As MouseEventArgs) Handles griPortfolio.MouseDown
        Try
            m_CurrentHitInfo = Nothing
            If e.Button = MouseButtons.Left AndAlso _AllowDrag Then
                Dim info As GridHitInfo = CType(CType(sender, DevExpress.XtraGrid.GridControl).DefaultView, GridView).CalcHitInfo(New Point(e.X, e.Y))
                ' Any held modifier key leaves no drag pending, so that click keeps the grid's
                ' normal selection handling.
                If Control.ModifierKeys <> Keys.None Then
                    Return
                End If

                ' Only real data rows can start a drag. A hit on the empty area below the rows is
                ' ignored.
                If info.HitTest <> GridHitTest.EmptyRow AndAlso info.InRow Then
                    If imageHelper Is Nothing Then
                        imageHelper = New DragImageHelper(vwPortfolio)
                    End If
                    m_CurrentHitInfo = info
                End If
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub gcPortfolio_MouseUp(sender As Object, e As MouseEventArgs) Handles griPortfolio.MouseUp
        m_CurrentHitInfo = Nothing
        imageHelper = Nothing
    End Sub

    ''' <summary>
    ''' The drag begins once the pointer leaves a DragSize rectangle centred on the press point. For
    ''' example, with a 4x4 DragSize and a press at (100,50), the rectangle spans x 98 to 101, so
    ''' moving to x 102 starts the drag.
    ''' </summary>
    Private Sub gcPortfolio_MouseMove(sender As Object, e As MouseEventArgs) Handles griPortfolio.MouseMove
        If (e.Button = MouseButtons.Left) AndAlso (Not m_CurrentHitInfo Is Nothing) Then
            Try
                Dim dragSize As Size = SystemInformation.DragSize
                Dim dragRect As New Rectangle(New Point(m_CurrentHitInfo.HitPoint.X - dragSize.Width \ 2, m_CurrentHitInfo.HitPoint.Y - dragSize.Height \ 2), dragSize)
                Dim view As GridView = CType(TryCast(sender, GridControl).DefaultView, GridView)
                If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                    ' The cursor is built from the image of the pressed row. GiveFeedback shows it
                    ' for as long as the drag lasts.
                    Me._dragRowCursor = imageHelper.GetDragCursor(m_CurrentHitInfo.RowHandle, e.Location)
                    ' The payload is the focused row's DataRow, which is the type that DragOver
                    ' and DragDrop look for.
                    Dim aRow As DataRow = GetDragData(view)
                    ' DoDragDrop does not return until the drop completes or is cancelled.
                    view.GridControl.DoDragDrop(aRow, DragDropEffects.Move)
                    ' Marks the move as handled, so the grid does not also process it as a
                    ' selection move.
                    DXMouseEventArgs.GetMouseArgs(e).Handled = True
                End If
            Catch ex As Exception
                XtraMessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no data row is focused.
    ''' </summary>
    Private Function GetDragData(ByVal view As GridView) As DataRow
        Return view.GetDataRow(view.FocusedRowHandle)
    End Function


    Private _dragRowCursor As System.Windows.Forms.Cursor
    ''' <summary>
    ''' Replaces the system drag cursor with the row image, but only while a drag started by this
    ''' control is pending.
    ''' </summary>
    Private Sub gcPortfolio_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles griPortfolio.GiveFeedback
        If Not m_CurrentHitInfo Is Nothing Then
            e.UseDefaultCursors = False
            Cursor.Current = Me._dragRowCursor
        End If
    End Sub

    Private Sub cmdRefresh_ItemClick(sender As Object, e As ItemClickEventArgs) Handles cmdRefresh.ItemClick
        LoadPortfolios(0)
    End Sub
    ''' <summary>
    ''' A template editor whose settings are copied into the cached editor the first time that
    ''' editor is created.
    ''' </summary>
    Friend WithEvents TokenEditLabels As DevExpress.XtraEditors.Repository.RepositoryItemTokenEdit = New RepositoryItemTokenEdit()
    ''' <summary>
    ''' A cache of editors keyed by field name. Only the "PortfolioTags" key is ever used, so every
    ''' row shares one editor instance.
    ''' </summary>
    Private tokenEditControlsCached As Dictionary(Of String, RepositoryItemTokenEdit) = New Dictionary(Of String, RepositoryItemTokenEdit)

    ''' <summary>
    ''' Because the editor is shared, its tokens are rebuilt from the current row each time the grid
    ''' asks for the cell's editor. For example, "VIP,North" gives two tokens, VIP and North, while
    ''' DBNull or an empty string gives none.
    ''' </summary>
    Private Sub vwPortfolio_CustomRowCellEdit(ByVal sender As Object, ByVal e As CustomRowCellEditEventArgs) Handles vwPortfolio.CustomRowCellEdit
        If Not e.Column Is Nothing AndAlso e.Column.FieldName = "PortfolioTags" Then
            Dim aRow = vwPortfolio.GetDataRow(e.RowHandle)
            If Not aRow Is Nothing Then
                TokenEditLabels.EditValueSeparatorChar = ","c
                Dim key = "PortfolioTags"
                If tokenEditControlsCached Is Nothing Then
                    tokenEditControlsCached = New Dictionary(Of String, RepositoryItemTokenEdit)
                End If
                Dim tokenEdit As RepositoryItemTokenEdit
                If Not tokenEditControlsCached.ContainsKey(key) Then
                    tokenEdit = New RepositoryItemTokenEdit()
                    ' The token handler is attached only when the editor is created, so the cached
                    ' instance is never subscribed twice.
                    AddHandler tokenEdit.ValidateToken, AddressOf _ValidateToken
                    tokenEdit.Assign(TokenEditLabels)
                    tokenEditControlsCached(key) = tokenEdit
                Else
                    tokenEdit = Me.tokenEditControlsCached(key)
                End If
                ' Updates are batched between BeginInit/BeginUpdate and the Finally block. The
                ' Finally block always closes both, even if adding a token throws.
                Try
                    tokenEdit.EditMode = TokenEditMode.Manual
                    tokenEdit.BeginInit()
                    tokenEdit.Tokens.BeginUpdate()
                    tokenEdit.Tokens.Clear()
                    If Not DBNull.Value.Equals(aRow("PortfolioTags")) AndAlso aRow("PortfolioTags").ToString.Length > 0 Then
                        Dim portfolioTags() As String = aRow("PortfolioTags").ToString.Split(","c)
                        For Each token In portfolioTags
                            tokenEdit.Tokens.AddToken(token, token)
                        Next
                    End If
                Finally
                    tokenEdit.Tokens.EndUpdate()
                    tokenEdit.EndInit()
                End Try
                e.RepositoryItem = tokenEdit
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts every token, so any text the user types is kept as a tag.
    ''' </summary>
    Private Sub _ValidateToken(sender As Object, e As TokenEditValidateTokenEventArgs)
        e.IsValid = True
    End Sub

#Region "Load Data"
    ''' <summary>
    ''' The lock held while updateAsyncData merges rows into the bound table.
    ''' </summary>
    Dim m_thisLock As Object = New Object()
    ''' <summary>
    ''' Set before the background task starts, and cleared both when the task body ends and in the
    ''' continuation. A load requested while one is running returns at once and is dropped, not
    ''' queued.
    ''' </summary>
    Private m_isInprogress As Boolean = False
    ''' <summary>
    ''' An id of 0 fetches the whole filtered list and rebinds it. A positive id, once a table
    ''' exists, fetches that portfolio alone, merges it, and focuses it.
    ''' </summary>
    Private Sub LoadPortfolios(OperatorPortfolioID As Integer)
        Try
            If m_isInprogress Then Return
            ' Returns before touching any state if the view has no columns yet.
            If vwPortfolio.Columns.Count = 0 Then Return
            m_isInprogress = True

            vwPortfolio.ShowLoadingPanel()
            Me.controlMode(True)
            ' The filter text maps to a flag: "Active" gives 1, "Archived" gives 2, and anything
            ' else gives 0. The isArchive column is shown only for 0, where both kinds are mixed.
            Dim validFlag = 0

            If (Me.cboFilterPortfolio.EditValue = "Active") Then
                validFlag = 1
                vwPortfolio.Columns("isArchive").Visible = False
            ElseIf (Me.cboFilterPortfolio.EditValue = "Archived") Then
                validFlag = 2
                vwPortfolio.Columns("isArchive").Visible = False
            Else
                validFlag = 0
                vwPortfolio.Columns("isArchive").Visible = True
            End If
            ' Runs on the thread-pool scheduler. The query is chosen by source type, and it reads
            ' the source fields at the moment it runs on the worker thread.
            Dim tsk As Task = Task.Factory.StartNew(Sub()
                                                        Try
                                                            Dim lastData As System.Data.DataTable = Nothing
                                                            If (mSourceType = DAL.PortfolioSource.SupplierPortfolio) Then
                                                                lastData = DAL.OperatorPortfolioExtended.SupplierPortfolio(mSourceId, OperatorPortfolioID, validFlag, GlobalApp.UsUserID)
                                                            ElseIf (mSourceType = DAL.PortfolioSource.AssetPortfolio) Then
                                                                lastData = DAL.OperatorPortfolioExtended.AssetPortfolio(mSourceId, OperatorPortfolioID, mLinkedSupplierMachineConfigIds, validFlag, GlobalApp.UsUserID)
                                                            ElseIf (mSourceType = DAL.PortfolioSource.OperatorPortfolio) Then
                                                                lastData = DAL.OperatorPortfolioExtended.OperatorPortfolio(mSourceId, OperatorPortfolioID, validFlag, GlobalApp.UsUserID)
                                                            ElseIf (mSourceType = DAL.PortfolioSource.CustomerPortfolio) Then
                                                                lastData = DAL.OperatorPortfolioExtended.CustomerPortfolio(mSourceId, OperatorPortfolioID, validFlag, GlobalApp.UsUserID)
                                                            Else
                                                                Throw (New Exception("Portfolio is not supported"))
                                                            End If

                                                            ' The whole table is replaced when nothing is bound
                                                            ' yet or a full reload was asked for. Otherwise the
                                                            ' single result is merged. Either way the grid is
                                                            ' touched only on its own thread, through
                                                            ' BeginInvoke, which does not wait.
                                                            If mData Is Nothing OrElse OperatorPortfolioID = 0 Then
                                                                If griPortfolio.InvokeRequired Then
                                                                    griPortfolio.BeginInvoke(Sub()
                                                                                                 Me.mData = lastData
                                                                                                 Me.griPortfolio.DataSource = Me.mData
                                                                                             End Sub)
                                                                Else
                                                                    Me.mData = lastData
                                                                    Me.griPortfolio.DataSource = Me.mData

                                                                End If

                                                            Else
                                                                If griPortfolio.InvokeRequired Then
                                                                    griPortfolio.BeginInvoke(Sub()
                                                                                                 updateAsyncData(lastData, OperatorPortfolioID)
                                                                                             End Sub)
                                                                Else
                                                                    updateAsyncData(lastData, OperatorPortfolioID)
                                                                End If
                                                            End If
                                                        Catch ex As Exception
                                                            ' Query errors are shown on the UI thread without
                                                            ' blocking the worker.
                                                            Me.BeginInvoke(CType(Sub()
                                                                                     XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                                                 End Sub, MethodInvoker))
                                                        Finally
                                                            ' This runs when the worker body ends, which can be
                                                            ' before the posted grid update has executed.
                                                            m_isInprogress = False
                                                        End Try
                                                    End Sub, CancellationToken.None, TaskCreationOptions.DenyChildAttach, TaskScheduler.Default)
            ' Runs after the task whether it succeeded or failed. It hides the loading panel,
            ' restores the buttons and focuses the requested portfolio on the UI thread.
            tsk.ContinueWith(Sub()
                                 m_isInprogress = False

                                 If Me.InvokeRequired Then
                                     Me.Invoke(CType(Sub()

                                                         vwPortfolio.HideLoadingPanel()
                                                         Me.controlMode(False)
                                                         If OperatorPortfolioID > 0 Then
                                                             Me.focusRow(OperatorPortfolioID)
                                                         End If
                                                     End Sub, MethodInvoker))
                                 Else
                                     vwPortfolio.HideLoadingPanel()
                                     Me.controlMode(False)
                                     If OperatorPortfolioID > 0 Then
                                         Me.focusRow(OperatorPortfolioID)
                                     End If
                                 End If
                             End Sub)
        Catch ex As Exception
            Me.controlMode(False)
            vwPortfolio.HideLoadingPanel()
            If Me.InvokeRequired Then
                Me.Invoke(CType(Sub()
                                    XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Sub, MethodInvoker))
            Else
                XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' For each returned row, writes into the row whose OperatorPortfolioID equals the requested
    ''' id, or appends a new row when there is none. Only columns present in both tables are copied.
    ''' For example, requesting 42 updates row 42 in place, or adds it right after creation. An
    ''' empty result for 42 removes row 42, for instance when it no longer matches the filter.
    ''' </summary>
    Private Sub updateAsyncData(ds As DataTable, OperatorPortfolioID As Integer)
        SyncLock m_thisLock
            Dim _data = Me.mData
            If ds.Rows.Count > 0 Then
                For Each row As DataRow In ds.Rows
                    Dim rowReplica As DataRow = Nothing
                    Dim replicaFind = Me.mData.Select("OperatorPortfolioID=" & OperatorPortfolioID.ToString)
                    If replicaFind.Length > 0 Then
                        rowReplica = replicaFind(0)
                    Else
                        rowReplica = _data.NewRow
                        _data.Rows.Add(rowReplica)
                    End If
                    For Each col As DataColumn In _data.Columns
                        If ds.Columns.Contains(col.ColumnName) Then
                            rowReplica(col.ColumnName) = row(col.ColumnName)
                        End If
                    Next
                Next
            ElseIf ds.Rows.Count = 0 And OperatorPortfolioID > 0 Then
                Dim foundData = _data.Select("OperatorPortfolioID=" & OperatorPortfolioID.ToString)
                If foundData.Count > 0 Then
                    _data.Rows.Remove(foundData(0))
                End If
            End If
            ' Marks the merged rows as unchanged, so the table holds no pending edits after a
            ' merge.
            _data.AcceptChanges()
            Me.mData = _data
            ' Rebinds the same table so the grid shows the merged values.
            Me.griPortfolio.DataSource = Me.mData
        End SyncLock
    End Sub
#End Region

#Region "Helper"

    ''' <summary>
    ''' Finds the row by its OperatorPortfolioID, scrolls it into view and focuses it. Nothing
    ''' happens when the id is not in the current view, for example when it is hidden by the filter.
    ''' </summary>
    Private Sub focusRow(Id As Integer)
        If Id > 0 Then
            Dim rowhandle As Integer = vwPortfolio.LocateByValue("OperatorPortfolioID", Id)
            If rowhandle <> DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
                vwPortfolio.MakeRowVisible(rowhandle)
                vwPortfolio.FocusedRowHandle = rowhandle
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refresh is disabled during a load. Add and delete are disabled during a load and then
    ''' restored from the permission flags, so a read-only control keeps them off. The edit button
    ''' is not changed.
    ''' </summary>
    Private Sub controlMode(isWorking As Boolean)
        cmdRefresh.Enabled = Not isWorking
        If Not isWorking Then
            cmdDelete.Enabled = mHasDelete
            cmdAdd.Enabled = mHasAdd
        Else
            cmdDelete.Enabled = False
            cmdAdd.Enabled = False
        End If
    End Sub


#End Region
End Class
