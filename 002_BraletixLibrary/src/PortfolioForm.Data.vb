' Handles loading, checking and saving the data behind the portfolio form. On Load it sets up the
' attachment control and fills the type, broker, label and owner combos for mPortfolioSource. It
' then prepares either a new item or an existing one, and permission checks may switch the form to
' view only. Saving goes through AddPortfolio or UpdatePortfolio. Each runs IsFormValid, puts the
' owner id for the current source into one of four ids and leaves the others zero, then calls the
' data layer; on a zero result it saves users and attachments. m_operatorPortfolioID is the shared
' key: zero or less means a new item, and AddPortfolio replaces it with the saved id.
Imports _dorvirio.Attachment
Imports Braletix.Library.DAL
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors

Partial Public Class PortfolioForm
	Inherits BaseForm

	''' <summary>
	''' Makes every data editor and the user grid read-only, clears the picker buttons on the
	''' broker, type, date and competency editors, and disables save. Load can call this after the
	''' permission check, in verification mode and for isReadOnly, so it may run more than once;
	''' repeating each step changes nothing.
	''' </summary>
	Private Sub SetViewOnly()
		' set form into view only mode

		cboPortfolioType.Properties.ReadOnly = True
		cboOperator.Properties.ReadOnly = True
		cboMachine.Properties.ReadOnly = True
		txtName.Properties.ReadOnly = True
		txtIdentifier.Properties.ReadOnly = True
		memoDescription.Properties.ReadOnly = True
		dateObtained.Properties.ReadOnly = True
		dateExpiry.Properties.ReadOnly = True
		checkReceiveSMS.Properties.ReadOnly = True
		checkBookingReminder.Properties.ReadOnly = True
		memoNotes.Properties.ReadOnly = True
		chkPrivate.Properties.ReadOnly = True

		chkArchive.Properties.ReadOnly = True

		chkIsPublic.Properties.ReadOnly = True
		chkIsHide.Properties.ReadOnly = True

		vwUser.OptionsBehavior.Editable = False

		txtBrokerCompanyName.Properties.ReadOnly = True
		txtBrokerName.Properties.ReadOnly = True
		txtBrokerEmail.Properties.ReadOnly = True
		txtBrokerPhone.Properties.ReadOnly = True

		cboLabels.Properties.ReadOnly = True
		cboBroker.Properties.ReadOnly = True

		'disable buttons 
		cboBroker.Properties.Buttons.Clear()
		cboPortfolioType.Properties.Buttons.Clear()
		dateObtained.Properties.Buttons.Clear()
		dateExpiry.Properties.Buttons.Clear()

		cboLabels.Properties.ReadOnly = True

		cboCompetencies.Properties.ReadOnly = True
		cboCompetencies.Properties.Buttons.Clear()

		cmdSave.Enabled = False
	End Sub

	''' <summary>
	''' Refills the type combo with a placeholder item whose id is -1, then adds the active types
	''' for the current mPortfolioSource. Each item carries its ShowBroker flag. If mPortfolioSource
	''' matches none of the four sources, the list stays Nothing and only the placeholder is
	''' offered.
	''' </summary>
	Private Sub LoadPortfolioTypes()
		Try

			cboPortfolioType.Properties.Items.Clear()
			' The -1 id is the value IsFormValid treats as no type chosen.
			cboPortfolioType.Properties.Items.Add(New PortofolioItem(-1, "-- SELECT TYPE --", False))

			Dim tPortfolioTypes As List(Of PortfolioType) = Nothing

			If mPortfolioSource = PortfolioSource.OperatorPortfolio Then
				tPortfolioTypes = PortfolioType.SelectAllAsListPortfolioType_Operator
			ElseIf mPortfolioSource = PortfolioSource.AssetPortfolio Then
				tPortfolioTypes = PortfolioType.SelectAllAsListPortfolioType_Asset()
			ElseIf mPortfolioSource = PortfolioSource.SupplierPortfolio Then
				tPortfolioTypes = PortfolioType.SelectAllAsListPortfolioType_Supplier()
			ElseIf mPortfolioSource = PortfolioSource.CustomerPortfolio Then
				tPortfolioTypes = PortfolioType.SelectAllAsListPortfolioType_Customer()
			End If

			If IsNothing(tPortfolioTypes) = False Then
				' Sorted by DisplayOrder before filtering, so types with orders 3, 1, 2 appear as
				' 1, 2, 3; inactive types are then skipped in the loop.
				Dim tPortfolioTypesList = (From x As PortfolioType In tPortfolioTypes
										   Order By x.DisplayOrder).ToList

				For i As Integer = 0 To tPortfolioTypesList.Count - 1
					If tPortfolioTypesList(i).isActive Then
						cboPortfolioType.Properties.Items.Add(New PortofolioItem(tPortfolioTypesList(i).PortfolioTypeID, tPortfolioTypesList(i).TypeName, tPortfolioTypesList(i).ShowBroker))
					End If
				Next
			End If
			' Load calls this before LoadPortfolioItem, so whatever that method sets is applied
			' after this reset to the placeholder caption.
			cboPortfolioType.Text = "-- SELECT TYPE --"
			cboPortfolioType.Properties.DropDownRows = 14

		Catch ex As Exception
			' The error is logged and shown but not rethrown, so Load goes on with the broker and
			' owner setup.
			Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
			XtraMessageBox.Show("System error loading portofolio types.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	''' <summary>
	''' Checks fields in a fixed order: type, then name, then the owner combo for operator, asset or
	''' customer sources. It stops at the first failure, marking and focusing that control. Each
	''' check that passes clears its own mark, so a corrected field loses the error icon. Supplier
	''' sources have no owner check because their owner comes from m_SupplierID. Any exception
	''' counts as invalid.
	''' </summary>
	Private Function IsFormValid() As Boolean
		Try
			Dim tItem As PortofolioItem = TryCast(cboPortfolioType.SelectedItem, PortofolioItem)
			If tItem Is Nothing OrElse tItem.PortfolioTypeID = -1 Then
				errorProvider.SetError(cboPortfolioType, "Please select a portfolio type.")
				cboPortfolioType.Focus()
				Return False
			End If
			errorProvider.SetError(cboPortfolioType, String.Empty)

			' Only an empty name fails here; text made of spaces counts as set.
			If String.IsNullOrEmpty(txtName.Text) Then
				errorProvider.SetError(txtName, "Please set a portfolio name.")
				txtName.Focus()
				Return False
			End If
			errorProvider.SetError(txtName, String.Empty)

			If mPortfolioSource = PortfolioSource.OperatorPortfolio AndAlso cboOperator.EditValue Is Nothing Then
				errorProvider.SetError(cboOperator, "Please select an operator")
				cboOperator.Focus()
				Return False
			End If
			errorProvider.SetError(cboOperator, String.Empty)

			If mPortfolioSource = PortfolioSource.AssetPortfolio AndAlso cboMachine.EditValue Is Nothing Then
				errorProvider.SetError(cboMachine, "Please select a asset")
				cboMachine.Focus()
				Return False
			End If
			errorProvider.SetError(cboMachine, String.Empty)

			If mPortfolioSource = PortfolioSource.CustomerPortfolio AndAlso cboOperator.EditValue Is Nothing Then
				errorProvider.SetError(cboOperator, "Please select a customer")
				cboOperator.Focus()
				Return False
			End If
			' cboOperator is cleared a second time because the operator and customer checks both
			' use that control.
			errorProvider.SetError(cboOperator, String.Empty)

			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Validates the form, gathers the field values and calls InsertOperatorPortfolio, where a
	''' return of 0 means success. portfolioID starts at 0 and, after the call, serves as the saved
	''' item's id for m_operatorPortfolioID, attachments and users. Returns True only on that
	''' success path.
	''' </summary>
	Private Function AddPortfolio() As Boolean
		Try

			If _
				IsFormValid() = False Then _
				Return False

			Cursor.Current = Cursors.WaitCursor

			Dim portfolioID As Integer = 0
			' An empty byte array is sent as the attachment argument; files are stored afterwards
			' by FileAttachment1.Save.
			Dim att As Byte() = New Byte() {}
			Dim tItem As PortofolioItem = TryCast(cboPortfolioType.SelectedItem, PortofolioItem)
			' This fallback only guards against Nothing; IsFormValid has already rejected a
			' missing or placeholder type.
			If tItem Is Nothing Then _
				tItem = New PortofolioItem(-1, "", False)

			Dim tOperatorID As Long = 0
			Dim tSupplierID As Long = 0
			Dim tMachineID As Long = 0
			Dim tCustomerID As Long = 0


			' Only the id for the current source is filled. For example, an asset portfolio with
			' machine 42 sends operator 0, supplier 0, machine 42 and customer 0. The combo
			' EditValue is converted to Long implicitly.
			If mPortfolioSource = PortfolioSource.OperatorPortfolio Then

				tOperatorID = cboOperator.EditValue
				tSupplierID = 0
				tMachineID = 0
				tCustomerID = 0

			ElseIf mPortfolioSource = PortfolioSource.AssetPortfolio Then

				tOperatorID = 0
				tSupplierID = 0
				tMachineID = cboMachine.EditValue
				tCustomerID = 0

			ElseIf mPortfolioSource = PortfolioSource.SupplierPortfolio Then

				tOperatorID = 0
				tSupplierID = m_SupplierID
				tMachineID = 0
				tCustomerID = 0

			ElseIf mPortfolioSource = PortfolioSource.CustomerPortfolio Then

				tOperatorID = 0
				tSupplierID = 0
				tMachineID = 0
				tCustomerID = m_CustomerID

			End If

			Dim tLabels = ""
			If cboLabels.EditValue IsNot Nothing Then
				tLabels = cboLabels.EditValue.ToString
			End If

			Dim tbrokerID As Long = 0
			' A broker id is sent only while the broker layout item is visible; otherwise it stays
			' 0, even if the combo still holds a value.
			If cboBroker.EditValue IsNot Nothing AndAlso loBroker.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
				tbrokerID = cboBroker.EditValue
			End If

			' Empty date editors are sent as Nothing. The current user is passed as both adder and
			' updater, with the local time.
			Dim nErrNumber As Integer = OperatorPortfolio.InsertOperatorPortfolio(tOperatorID,
																				  tItem.PortfolioTypeID,
																				  txtName.Text,
																				  txtIdentifier.Text,
																				  memoDescription.Text,
																				  IIf(dateExpiry.EditValue IsNot Nothing,
																					  dateExpiry.DateTime,
																					  Nothing), checkReceiveSMS.Checked,
																				  checkBookingReminder.Checked,
																				  memoNotes.Text,
																				  GlobalApp.UsUserID, Now(),
																				  GlobalApp.UsUserID, att,
																				  IIf(dateObtained.EditValue IsNot Nothing,
																					  dateObtained.DateTime,
																					  Nothing), portfolioID,
																				  tSupplierID, tMachineID,
																				  chkPrivate.Checked,
																				  chkArchive.Checked, txtBrokerCompanyName.Text,
																				  txtBrokerName.Text, txtBrokerEmail.Text,
																				  txtBrokerPhone.Text, tLabels, tbrokerID, chkIsPublic.Checked, chkIsHide.Checked, tCustomerID)

			If nErrNumber = 0 Then
				'portfolio saved
				m_operatorPortfolioID = portfolioID

				' m_operatorPortfolioID is assigned before these calls, so SaveUsers writes under
				' the new id, and the attachments use the same id.
				FileAttachment1.Save(portfolioID)
				SaveUsers()

				XtraMessageBox.Show("Portfolio item saved successfully.", "Save Portfolio Item", MessageBoxButtons.OK,
									MessageBoxIcon.Asterisk)
				Return True
			Else
				XtraMessageBox.Show("Portfolio item could Not be saved!", "Save Portfolio Item", MessageBoxButtons.OK,
									MessageBoxIcon.Exclamation)
			End If
		Catch ex As Exception

			Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)

			XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Finally
			Cursor.Current = Cursors.Default
		End Try
		' Reached after a nonzero result from the data layer or after an exception.
		Return False
	End Function

	''' <summary>
	''' Re-reads the stored record by m_operatorPortfolioID so its original AddedBy and its
	''' UpdateVer go back with the edited fields, and the current user is the updater. Owner and
	''' broker ids are derived the same way as in AddPortfolio. If the record cannot be loaded, the
	''' form closes.
	''' </summary>
	Private Function UpdatePortfolio() As Boolean
		Try

			If _
				IsFormValid() = False Then _
				Return False

			Cursor.Current = Cursors.WaitCursor

			Dim tItem As PortofolioItem = TryCast(cboPortfolioType.SelectedItem, PortofolioItem)
			If tItem Is Nothing Then _
				tItem = New PortofolioItem(-1, "", False)

			Dim tLabels = ""

			If cboLabels.EditValue IsNot Nothing Then
				tLabels = cboLabels.EditValue.ToString
			End If

			Dim opP As OperatorPortfolio = OperatorPortfolio.SelectOperatorPortfolio(m_operatorPortfolioID)
			If opP IsNot Nothing Then
				Dim tOperatorID As Long = 0
				Dim tSupplierID As Long = 0
				Dim tMachineID As Long = 0
				Dim tCustomerID As Long = 0

				If mPortfolioSource = PortfolioSource.OperatorPortfolio Then
					tOperatorID = cboOperator.EditValue
					tSupplierID = 0
					tMachineID = 0
					tCustomerID = 0
				ElseIf mPortfolioSource = PortfolioSource.AssetPortfolio Then
					tOperatorID = 0
					tSupplierID = 0
					tMachineID = cboMachine.EditValue
					tCustomerID = 0
				ElseIf mPortfolioSource = PortfolioSource.SupplierPortfolio Then
					tOperatorID = 0
					tSupplierID = m_SupplierID
					tMachineID = 0
				ElseIf mPortfolioSource = PortfolioSource.CustomerPortfolio Then
					tOperatorID = 0
					tSupplierID = 0
					tCustomerID = m_CustomerID
					tMachineID = 0
				End If

				Dim tbrokerID As Long = 0

				If cboBroker.EditValue IsNot Nothing AndAlso loBroker.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
					tbrokerID = cboBroker.EditValue
				End If

				' A return of 0 means the update succeeded. Here users are saved before
				' attachments, the reverse of the add path.
				If _
					OperatorPortfolio.UpdateOperatorPortfolio(opP.OperatorPortfolioID, tOperatorID,
															  tItem.PortfolioTypeID, txtName.Text,
															  txtIdentifier.Text, memoDescription.Text,
															  dateExpiry.DateTime,
															  checkReceiveSMS.Checked, checkBookingReminder.Checked,
															  memoNotes.Text, opP.AddedBy, Now(),
															  GlobalApp.UsUserID, opP.UpdateVer,
															  dateObtained.DateTime,
															  tSupplierID, tMachineID, chkPrivate.Checked,
															  chkArchive.Checked, txtBrokerCompanyName.Text,
															  txtBrokerName.Text, txtBrokerEmail.Text,
															  txtBrokerPhone.Text, tLabels, tbrokerID, chkIsPublic.Checked, chkIsHide.Checked, tCustomerID) = _
					0 Then

					' did update
					SaveUsers()
					FileAttachment1.Save(opP.OperatorPortfolioID)

					XtraMessageBox.Show("Portfolio item updated successfully.", "Update Portfolio Item",
										MessageBoxButtons.OK, MessageBoxIcon.Asterisk)


					Return True
				Else
					'did not update
					XtraMessageBox.Show("Portfolio item could Not be updated!", "Update Portfolio Item",
										MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				End If
			Else
				XtraMessageBox.Show("Could Not load portfolio item to update! This form will now close.",
									"Update Portfolio Item", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				' Setting DialogResult to None before Close keeps a caller from reading this as a
				' successful save.
				DialogResult = DialogResult.None
				Close()
			End If
		Catch ex As Exception

			Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)

			XtraMessageBox.Show("System error updating portfolio.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Finally
			Cursor.Current = Cursors.Default
		End Try
		Return False
	End Function

	''' <summary>
	''' Loads the user table for the current id and binds it to the grid. SaveUsers reads this same
	''' mUsers table, so showUser must have run before any save.
	''' </summary>
	Private Sub showUser()

		mUsers = OperatorPortfolioExtended.getUsers(m_operatorPortfolioID)
		griUser.DataSource = mUsers
	End Sub

	Private Sub SaveUsers()
		' Closing and posting the editor pushes an in-progress cell edit into mUsers, so a box
		' just ticked is counted.
		vwUser.CloseEditor()
		vwUser.PostEditor()

		mUsers.AcceptChanges()

		Dim users As String = ""

		' Builds a comma list of userid from the selected rows. For example, selected users 5 and
		' 9 give "5,9". No selection gives an empty string, which is still sent.
		For Each row As DataRow In mUsers.Rows
			If row("isSelected") Then
				users &= IIf(users.Length > 0, ",", "") & row("userid").ToString
			End If
		Next

		OperatorPortfolioExtended.saveUsers(m_operatorPortfolioID, users)

	End Sub

	''' <summary>
	''' After a successful add this holds the new id rather than the 0 the form opened with.
	''' </summary>
	Public ReadOnly Property OperatorPortfolioID As Integer
		Get
			Return m_operatorPortfolioID
		End Get
	End Property

	''' <summary>
	''' The order matters: the attachment control is configured first, then the combos are filled,
	''' and only then is an existing item loaded and permissions applied. mIsLoading stays True
	''' until Finally, even when an error stops the load partway.
	''' </summary>
	Private Sub PortfolioForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Try
			Cursor.Current = Cursors.WaitCursor

			mIsLoading = True

			FileAttachment1.InitMe(GlobalApp.Settings.AttachmentLocation, GlobalApp.UsUserID, Utils.ConnectionString, GlobalApp.Settings.FileLocationType, AddressOf Errors.LogError.Write)

			' Add and delete rights come from "portfolio_document"; the third flag comes from the
			' "ChangeDocumentType" view right.
			FileAttachment1.ApplySecurity2025(NewSecurity.Security.HasAddPermission("portfolio_document", 0), NewSecurity.Security.HasDeletePermission("portfolio_document", 0), NewSecurity.Security.HasViewPermission("ChangeDocumentType", 0))

			loadLabels()

			LoadPortfolioTypes()
			bindBroker()
			loadComboxBox()
			' An id of zero or less means the form adds a new item.
			If m_operatorPortfolioID <= 0 Then
				showUser()
				' add portfolio
				FileAttachment1.SourceId = 0
				cmdSave.Text = "Add && Close"
				Text = "Add Portfolio"
			Else
				layoutSaveAndKeep.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

				FileAttachment1.SourceId = m_operatorPortfolioID
				cmdSave.Text = "Update"
				Text = "Edit Portfolio"
				LoadPortfolioItem()

				showUser()

				' Without edit permission, isReadOnly or view permission makes the form read-only;
				' otherwise a message is shown and Close is requested, but the rest of this method
				' still runs.
				cmdSave.Enabled = NewSecurity.Security.HasEditPermission("Portfolio", 0)

				If cmdSave.Enabled = False Then
					' Is user only of view permission?
					If isReadOnly OrElse NewSecurity.Security.HasPermission("Portfolio", "View", GlobalApp.UsUserID) Then
						SetViewOnly()
					Else
						XtraMessageBox.Show("You do not have permission to view this form.", "Porfolio Form",
											MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						Close()
					End If
				End If

			End If

			' Verification mode disables both save buttons whatever the permissions say, then
			' shows the verification data read-only.
			If mFromPortfolioVerification IsNot Nothing Then
				' set to view only
				cmdSave.Enabled = False
				cmdSaveAndKeep.Enabled = False
				Text = "Portfolio Verification"

				ShowFromVerification()

				SetViewOnly()
			End If

			' The source type is set before LoadAttachments so attachments are looked up as
			' portfolio ones; for a new item the id passed is zero or less.
			FileAttachment1.SourceType = _dorvirio.Attachment.DAL.SourceType.Portfolio
			FileAttachment1.LoadAttachments(m_operatorPortfolioID)

			' Applied last so it also covers the add path and anything enabled above.
			If isReadOnly Then
				SetViewOnly()
			End If

		Catch ex As Exception
			Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
			XtraMessageBox.Show("System error loading portfolio.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Finally
			mIsLoading = False
			Cursor.Current = Cursors.Default
		End Try
	End Sub

	''' <summary>
	''' One cboOperator serves operator, supplier and customer sources under a changed label;
	''' cboMachine serves assets. Whichever combo the source does not use is hidden. Operator and
	''' asset sources preselect a preset id only when it is positive. Supplier and customer sources
	''' fix the combo to the given id and lock it.
	''' </summary>
	Private Sub loadComboxBox()
		If mPortfolioSource = PortfolioSource.OperatorPortfolio Then

			Dim tTable As DataTable = OperatorPortfolioExtended.Compliance_GetList(m_SupplierID, m_operatorPortfolioID, "operator_list")

			cboOperator.Properties.DataSource = tTable
			cboOperator.Properties.DisplayMember = "ContactName"
			cboOperator.Properties.ValueMember = "SupplierContactID"
			If m_supplierContactID > 0 Then
				' With no positive contact id the combo stays empty, so IsFormValid will ask for
				' an operator.
				cboOperator.EditValue = CInt(m_supplierContactID)
			End If
			' hide asset combobox
			layoutMachine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

		ElseIf mPortfolioSource = PortfolioSource.AssetPortfolio Then

			Dim tTable As DataTable = OperatorPortfolioExtended.Compliance_GetList(m_SupplierID, m_operatorPortfolioID, "asset_list")

			cboMachine.Properties.DataSource = tTable
			cboMachine.Properties.DisplayMember = "AssetID"
			cboMachine.Properties.ValueMember = "SupplierMachineID"
			' Likewise, with no positive machine id the asset combo stays empty until the user
			' picks one.
			If m_SupplierMachineId > 0 Then
				cboMachine.EditValue = CInt(m_SupplierMachineId)
			End If

			' hide operator combobox
			layoutOperator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

		ElseIf mPortfolioSource = PortfolioSource.SupplierPortfolio Then

			layoutOperator.Text = "Supplier:"

			Dim tTable As DataTable = OperatorPortfolioExtended.Compliance_GetList(m_SupplierID, m_operatorPortfolioID, "supplier_list")

			cboOperator.Properties.DataSource = tTable
			cboOperator.Properties.DisplayMember = "Name"
			cboOperator.Properties.ValueMember = "SupplierID"
			cboOperator.EditValue = m_SupplierID

			' Removing the buttons and locking the combo keeps the shown supplier equal to
			' m_SupplierID, the value AddPortfolio and UpdatePortfolio send.
			cboOperator.Properties.Buttons.Clear()
			cboOperator.Properties.ReadOnly = True

			' hide asset combobox
			layoutMachine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

		ElseIf mPortfolioSource = PortfolioSource.CustomerPortfolio Then

			layoutOperator.Text = "Customer:"

			' The customer list is keyed on m_CustomerID rather than m_SupplierID.
			Dim tTable As DataTable = OperatorPortfolioExtended.Compliance_GetList(m_CustomerID, m_operatorPortfolioID, "customer_list")

			cboOperator.Properties.DataSource = tTable
			cboOperator.Properties.DisplayMember = "Name"
			cboOperator.Properties.ValueMember = "CustomerID"
			cboOperator.EditValue = m_CustomerID

			cboOperator.Properties.Buttons.Clear()
			cboOperator.Properties.ReadOnly = True

			' hide asset combobox
			layoutMachine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		Else
			' In Load this exception is caught and logged by the Catch, so the setup steps after
			' loadComboxBox are skipped.
			Throw New Exception("Invalid Portfolio Type")
		End If
	End Sub

	''' <summary>
	''' Collects the values of competency items that are checked or indeterminate and have a
	''' Description, joins them with commas and saves them for SourceID. For example, items 3 and 7
	''' give "3,7".
	''' </summary>
	Private Sub saveCompetencies(ByVal SourceID As Integer)
		Dim listIDs As New List(Of Integer)

		For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboCompetencies.Properties.GetItems
			' Testing against Unchecked means an indeterminate item counts as selected.
			If item.CheckState <> CheckState.Unchecked AndAlso item.Description IsNot Nothing Then
				listIDs.Add(item.Value)
			End If
		Next

		Dim str As String = String.Join(",", listIDs.ToArray)
		OperatorPortfolioExtended.saveCompetencies(SourceID, str)
	End Sub
End Class
