' Handles the portfolio editing form's events: saving or cancelling, reacting to the portfolio
' type choice, driving the labels token editor, clearing validation errors and loading the audit
' tab. m_operatorPortfolioID steers most of it. A positive value means an existing record to
' update, otherwise a new one is added, and the same id goes to competencies, attachments, labels
' and audit. Choosing a type toggles the broker field, appends that type's notes and rebinds the
' competency list. The mIsLoading flag keeps the labels popup closed while the form fills itself.
Imports Braletix.Library.TimeApproval
Imports Braletix.Library.DAL
Imports Braletix.Library.GlobalApp
Imports Braletix.Library.Misc.SaveMessage
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraPrinting

Partial Public Class PortfolioForm
    Inherits BaseForm

#Region " Private Members and Internal Constaints "

#End Region

#Region " Private Button Controls "

    ''' <summary>
    ''' Competencies are saved only after the portfolio itself saved, and the form closes with OK
    ''' only on success, so a failed save leaves it open for correction.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim ret As Boolean
            If m_operatorPortfolioID > 0 Then
                ret = UpdatePortfolio()
            Else
                ret = AddPortfolio()
            End If

            If ret Then
                saveCompetencies(m_operatorPortfolioID)
            End If
            FileAttachment1.SourceId = m_operatorPortfolioID

            If ret Then
                '' after successfully saving..
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch exp As Exception
            ' Unexpected errors are logged and shown but the form stays open; the Finally restores
            ' the cursor on every path.
            Braletix.Library.Errors.LogError.Write(exp.Message & vbCrLf & exp.StackTrace, exp)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error creating/updating portfolio.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves without closing. After the first successful add, the save-and-keep button is hidden
    ''' and the main button is relabelled Update for later saves.
    ''' </summary>
    Private Sub cmdSaveAndKeep_Click(sender As Object, e As EventArgs) Handles cmdSaveAndKeep.Click
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If m_operatorPortfolioID <= 0 Then
                If AddPortfolio() Then
                    layoutSaveAndKeep.Visibility = LayoutVisibility.Never
                    Me.cmdSave.Text = "Update"
                    saveCompetencies(m_operatorPortfolioID)
                End If
            ElseIf UpdatePortfolio() Then
                saveCompetencies(m_operatorPortfolioID)
            End If
            FileAttachment1.SourceId = m_operatorPortfolioID

            ShowHideAudit()
        Catch exp As Exception
            Braletix.Library.Errors.LogError.Write(exp.Message & vbCrLf & exp.StackTrace, exp)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error creating/updating portfolio.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
        '' don't close the window
    End Sub

#End Region

#Region " Private ComboBoxEdit Controls "

    Private Sub chkAllowUser_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowUser.CheckedChanged
        ' Commits the checkbox value to the grid row at once instead of waiting for the cell to
        ' lose focus.
        vwUser.PostEditor()
    End Sub

    Private Sub chkPrivate_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrivate.CheckedChanged
        ' The user grid is editable only while the portfolio is marked private.
        griUser.Enabled = chkPrivate.Checked
    End Sub

    ''' <summary>
    ''' A type's notes go on a new line below any non-blank notes already typed, or replace blank
    ''' ones, so each change to a type with notes adds another block.
    ''' </summary>
    Private Sub cboPortfolioType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPortfolioType.SelectedIndexChanged
        errorProvider.SetError(cboPortfolioType, "")
        If cboPortfolioType.SelectedItem IsNot Nothing Then
            Dim item As PortofolioItem = TryCast(cboPortfolioType.SelectedItem, PortofolioItem)
            If item IsNot Nothing AndAlso item.ShowBroker Then
                loBroker.Visibility = LayoutVisibility.Always
            Else
                loBroker.Visibility = LayoutVisibility.Never
            End If

            If item IsNot Nothing Then
                Dim selectedType As PortfolioType = PortfolioType.SelectPortfolioType(item.PortfolioTypeID)
                If selectedType IsNot Nothing AndAlso selectedType.Notes IsNot Nothing AndAlso selectedType.Notes.Length > 0 Then
                    If memoNotes.Text.Trim().Length > 0 Then
                        memoNotes.Text = memoNotes.Text & vbCrLf & selectedType.Notes
                    Else
                        memoNotes.Text = selectedType.Notes
                    End If
                End If
            End If
        End If
        ' Called even when nothing is selected, which empties the competency list.
        bindCompetencies()
    End Sub

#End Region

#Region " Competencies "

    ''' <summary>
    ''' With no type selected, the current table's rows and the edit value are cleared. Otherwise
    ''' the list is rebound to the type's competencies, shown by Name and keyed by Id. DropDownRows
    ''' is the row count plus two, so 5 competencies give a 7-row dropdown.
    ''' </summary>
    Private Sub bindCompetencies()
        If cboPortfolioType.SelectedItem Is Nothing Then
            If cboCompetencies.Properties.DataSource IsNot Nothing Then
                CType(cboCompetencies.Properties.DataSource, DataTable).Rows.Clear()
                cboCompetencies.SetEditValue("")
            End If
            Exit Sub
        End If
        Dim ds As DataTable = PortfolioTypeRequirements.CompetenciesByType(TryCast(cboPortfolioType.SelectedItem, PortofolioItem).PortfolioTypeID)
        cboCompetencies.Properties.DataSource = ds
        cboCompetencies.Properties.DisplayMember = "Name"
        cboCompetencies.Properties.ValueMember = "Id"
        cboCompetencies.Properties.DropDownRows = ds.Rows.Count + 2
    End Sub

#End Region

#Region " Labels "

    Private Sub cboLabels_MouseDown(sender As Object, e As MouseEventArgs) Handles cboLabels.MouseDown
        ' A left click that misses existing tokens opens the popup, deferred with BeginInvoke
        ' until the current mouse handling has finished.
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso cboLabels.CalcHitInfo(e.Location).HitTest <> TokenEditHitTest.Token AndAlso Not cboLabels.IsPopupOpen Then
            BeginInvoke(Sub()
                            cboLabels.ShowPopup()
                        End Sub)
        End If
    End Sub

    Private Sub cboLabels_GotFocus(sender As Object, e As EventArgs) Handles cboLabels.GotFocus
        ' Focus opens the popup too, but only while the editor is editable.
        If Not cboLabels.Properties.ReadOnly Then
            BeginInvoke(Sub()
                            cboLabels.ShowPopup()
                        End Sub)
        End If
    End Sub

    Private Sub cboLabels_ValidateToken(sender As Object, e As TokenEditValidateTokenEventArgs) Handles cboLabels.ValidateToken
        ' Any typed text is accepted as a new label.
        e.IsValid = True
    End Sub

    ''' <summary>
    ''' Adds each stored label of this portfolio as a token whose text and value are both the label.
    ''' The Finally always ends the batched update. Errors while adding are swallowed and keep the
    ''' tokens added so far, while a failure fetching the table escapes before the Try.
    ''' </summary>
    Private Sub loadLabels()
        Dim tb As DataTable = BookingExtended.getLabels(m_operatorPortfolioID, "PortfolioTags")
        Try
            cboLabels.Properties.BeginUpdate()
            For Each dr As DataRow In tb.Rows
                cboLabels.Properties.Tokens.AddToken(dr("Label").ToString(), dr("Label").ToString())
            Next
        Catch ex As Exception

        Finally
            cboLabels.Properties.EndUpdate()
        End Try
    End Sub

    Private Sub cboLabels_EditValueChanged(sender As Object, e As EventArgs) Handles cboLabels.EditValueChanged
        ' mIsLoading keeps the popup from opening while the form sets values itself.
        If Not cboLabels.Properties.ReadOnly AndAlso Not mIsLoading Then
            cboLabels.ShowPopup()
        End If
    End Sub

#End Region

#Region " Mappings "

    ''' <summary>
    ''' Editing a field clears the error that validation showed for it; the handlers below do the
    ''' same for their controls.
    ''' </summary>
    Private Sub txtName_EditValueChanged(sender As Object, e As EventArgs) Handles txtName.EditValueChanged
        errorProvider.SetError(txtName, "")
    End Sub

    Private Sub cboOperator_EditValueChanged(sender As Object, e As EventArgs) Handles cboOperator.EditValueChanged
        errorProvider.SetError(cboOperator, "")
    End Sub

    Private Sub cboMachine_EditValueChanged(sender As Object, e As EventArgs) Handles cboMachine.EditValueChanged
        errorProvider.SetError(cboMachine, "")
    End Sub

    Private Sub cboBroker_EditValueChanged(sender As Object, e As EventArgs) Handles cboBroker.EditValueChanged
        errorProvider.SetError(cboBroker, "")
    End Sub

    ''' <summary>
    ''' Item in the portfolio type combo: ToString supplies the display text, and PortfolioTypeID
    ''' and ShowBroker drive the type change handler.
    ''' </summary>
    Private Class PortofolioItem
        Private mShowBroker As Boolean
        Private _portfolioTypeID As Integer = -1
        Private _typeName As String = String.Empty

        Public Sub New(portfolioTypeID As Long, typeName As String, broker As Boolean)
            ' The Long id is narrowed to Integer, so a value outside the Integer range throws
            ' OverflowException.
            _portfolioTypeID = portfolioTypeID
            _typeName = typeName
            mShowBroker = broker
        End Sub

        Public Overrides Function ToString() As String
            Return _typeName
        End Function

        Public ReadOnly Property PortfolioTypeID As Integer
            Get
                Return _portfolioTypeID
            End Get
        End Property

        Public ReadOnly Property TypeName As String
            Get
                Return _typeName
            End Get
        End Property

        Public ReadOnly Property ShowBroker As Boolean
            Get
                Return mShowBroker
            End Get
        End Property

    End Class

#End Region

#Region " Audit "

    Private Sub tabDetail_SelectedPageChanged(sender As Object, e As LayoutTabPageChangedEventArgs) Handles tabDetail.SelectedPageChanged
        ' The audit control is reloaded with the current id each time the audit tab opens, so it
        ' reflects saves made since the form opened.
        If tabDetail.SelectedTabPage.Name = tabAudit.Name Then
            ctrAudit1.InitMe("OperatorPortfolio", m_operatorPortfolioID, False)
        End If
    End Sub

#End Region

End Class
