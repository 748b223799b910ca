Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Maps one grid column to an entry of a lookup editor (ctrSheet: a sheet column to an import
''' parameter). EditValue holds the chosen entry's value. The editor is drawn in the column's
''' header under the caption; a click there opens it over the header, and its pick becomes
''' EditValue.
''' </summary>
Public Class ColumnInplaceEditorHelper
    Private mEditor As RepositoryItemLookUpEdit
    Private mEdit As LookUpEdit
    Private mBounds As Rectangle
    Private mEditValue As Object

    Public Sub New(ByVal column As GridColumn, ByVal editor As RepositoryItemLookUpEdit)
        gridColumn = column
        mEditor = editor
        ' The column is at least as wide as the editor drawn in its header needs for its NullText
        ' beside its button.
        Dim needed As Integer = TextRenderer.MeasureText(editor.NullText, editor.Appearance.Font).Width + editor.Appearance.Font.Height + 18
        If column.Width < needed Then column.Width = needed
        Dim view As GridView = CType(column.View, GridView)
        AddHandler view.CustomDrawColumnHeader, AddressOf view_CustomDrawColumnHeader
        AddHandler view.MouseDown, AddressOf view_MouseDown
    End Sub

    Public ReadOnly Property gridColumn As GridColumn

    Public Property EditValue As Object
        Get
            Return mEditValue
        End Get
        Set(ByVal value As Object)
            mEditValue = value
            If gridColumn.View.GridControl IsNot Nothing Then gridColumn.View.GridControl.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Ends the edit: as in the lookup editor, a value that is not in the editor's list is
    ''' dropped.
    ''' </summary>
    Public Sub CloseEditor()
        If mEdit IsNot Nothing Then mEdit.Visible = False
        If EditValue Is Nothing OrElse EditValue.ToString = "" Then Return
        Dim list As DataTable = TryCast(mEditor.DataSource, DataTable)
        If list Is Nothing Then Return
        For Each row As DataRow In list.Rows
            If row(mEditor.ValueMember).ToString = EditValue.ToString Then Return
        Next
        EditValue = ""
    End Sub

    ''' <summary>
    ''' Draws the header's caption, then the editor in the header's lower part: the chosen entry's
    ''' text, or the editor's NullText while none is chosen.
    ''' </summary>
    Private Sub view_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As ColumnHeaderCustomDrawEventArgs)
        If e.Column IsNot gridColumn Then Return
        e.DefaultDraw()
        Dim font As Font = mEditor.Appearance.Font
        Dim height As Integer = font.Height + 6
        Dim bounds As New Rectangle(e.Bounds.Left + 3, e.Bounds.Bottom - height - 3, e.Bounds.Width - 6, height)
        ' The open editor follows the header only when the header has moved: a move lays out and
        ' repaints the grid.
        If mEdit IsNot Nothing AndAlso mEdit.Visible AndAlso bounds <> mBounds Then mEdit.Bounds = bounds
        mBounds = bounds
        Dim value As Object = EditValue
        If value IsNot Nothing AndAlso value.ToString = "" Then value = Nothing
        e.Graphics.FillRectangle(SystemBrushes.Window, mBounds)
        e.Graphics.DrawRectangle(SystemPens.ControlDark, mBounds.Left, mBounds.Top, mBounds.Width - 1, mBounds.Height - 1)
        ControlPaint.DrawComboButton(e.Graphics, New Rectangle(mBounds.Right - height, mBounds.Top + 1, height - 1, height - 2), ButtonState.Flat)
        TextRenderer.DrawText(e.Graphics, mEditor.GetDisplayText(value), font,
                              New Rectangle(mBounds.Left + 3, mBounds.Top, mBounds.Width - height - 3, height),
                              If(value Is Nothing, SystemColors.GrayText, SystemColors.WindowText),
                              TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' A click on the drawn editor opens the editor there, with its list; the grid does not take
    ''' the click as a header click.
    ''' </summary>
    Private Sub view_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse Not mBounds.Contains(e.Location) Then Return
        If CType(sender, GridView).CalcHitInfo(e.Location).Column IsNot gridColumn Then Return
        DXMouseEventArgs.GetMouseArgs(e).Handled = True
        If mEdit Is Nothing Then
            mEdit = New LookUpEdit()
            AddHandler mEdit.EditValueChanged, AddressOf edit_EditValueChanged
            AddHandler mEdit.Closed, AddressOf edit_Closed
            AddHandler mEdit.Leave, AddressOf edit_Leave
            gridColumn.View.GridControl.Controls.Add(mEdit)
        End If
        mEdit.Properties.Assign(mEditor)
        mEdit.EditValue = EditValue
        mEdit.Bounds = mBounds
        mEdit.Visible = True
        mEdit.Focus()
        mEdit.ShowPopup()
    End Sub

    Private Sub edit_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        EditValue = mEdit.EditValue
    End Sub

    ''' <summary>
    ''' The editor keeps the focus once its list is closed, so that its keys can clear the pick.
    ''' </summary>
    Private Sub edit_Closed(ByVal sender As Object, ByVal e As EventArgs)
        mEdit.Focus()
    End Sub

    Private Sub edit_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If Not mEdit.IsPopupOpen Then CloseEditor()
    End Sub

End Class
