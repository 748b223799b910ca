' Sets up and fills a portfolio item editor. The three constructors record the item ID, the
' portfolio source and which owner the item belongs to (customer, supplier machine, supplier
' contact or supplier). They take these from explicit arguments, from a verification DataRow, or
' from a loaded OperatorPortfolio. OnShown then adapts the booking reminder caption to the owner,
' selects the detail tab and shows the audit tab only for saved records. ShowFromVerification
' fills the controls from the stored verification row, and LoadPortfolioItem fills them from the
' database by m_operatorPortfolioID. Both select or append the portfolio type, lock the owner
' combo and then call cboPortfolioType_SelectedIndexChanged to hide the fields that do not apply.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Data

Partial Public Class PortfolioForm
  Inherits Braletix.Library.BaseForm

#Region "General Form Code"

  Public Property isReadOnly As Boolean

  ''' <summary>
  ''' Runs after the base OnShown, so the constructor-set owner IDs are already in place. The
  ''' caption is chosen by precedence: machine, then customer, then supplier, then operator. For
  ''' example, an item with SupplierMachineId 9 and CustomerID 5 gets the equipment wording.
  ''' </summary>
  Protected Overrides Sub OnShown(ByVal e As EventArgs)

    MyBase.OnShown(e)

    '-- Hide the Broker tab
    Me.tabBrokerDetail.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

    '-- Change the Booking reminder text to show where the reminder text will 
    '-- be presented to the user. It depends on the form being called from
    '-- or if it is a customer portfolio.
    If m_SupplierMachineId > 0 Then
      Me.checkBookingReminder.Text = "Reminder of expiration when allocating equipment to job"
    ElseIf m_CustomerID > 0 Then
      Me.checkBookingReminder.Text = "Reminder of expiration when creating job for this client"
    ElseIf m_SupplierID > 0 Then
      Me.checkBookingReminder.Text = "Reminder of expiration when allocating supplier to job"
    Else
      ' Fallback when none of the three checked IDs is positive. This covers a supplier contact
      ' item, or a new item whose IDs are all zero.
      Me.checkBookingReminder.Text = "Reminder of expiration when allocating operator to job"
    End If

    '-- pick the right tab
    Me.tabDetail.SelectedTabPage = groupDetail

    '-- show audit trail if update
    Me.ShowHideAudit()

  End Sub

  ''' <summary>
  ''' An ID of zero or less means there is no saved record, so there is nothing to audit. The colon
  ''' joins the hide and the Exit Sub on one line, so the Always branch is skipped for new records.
  ''' </summary>
  Private Sub ShowHideAudit()

    '-- if new record then hide audit trail
    If Me.m_operatorPortfolioID <= 0 Then Me.tabAudit.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never : Exit Sub

    Me.tabAudit.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

  End Sub

  ''' <summary>
  ''' Stores each ID exactly as passed and takes the portfolio source from the caller without
  ''' inferring it. Zero can be passed for any owner that does not apply.
  ''' </summary>
  Public Sub New(ByVal SupplierContactId As Long, ByVal SupplierID As Long, ByVal OperatorPortfolioID As Long, ByVal SupplierMachineId As Long, ByVal type As DAL.PortfolioSource, ByVal customerId As Integer)

    ' This call is required by the Windows Form Designer.
    Me.InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.mPortfolioSource = type

    m_supplierContactID = SupplierContactId
    m_operatorPortfolioID = OperatorPortfolioID
    m_SupplierMachineId = SupplierMachineId
    m_CustomerID = customerId
    m_SupplierID = SupplierID

  End Sub

  ''' <summary>
  ''' Keeps the row in mFromPortfolioVerification for ShowFromVerification. Each ID column that is
  ''' DBNull leaves its field at the default. The row must contain all five columns, otherwise
  ''' DataRow.Item throws ArgumentException.
  ''' </summary>
  Public Sub New(ByVal VerificationRow As DataRow, ByVal type As DAL.PortfolioSource)

    ' This call is required by the Windows Form Designer.
    Me.InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.mPortfolioSource = type
    Me.mFromPortfolioVerification = VerificationRow

    '-- Set fields from the portfolio verification
    If System.DBNull.Value.Equals(VerificationRow.Item("SupplierContactID")) = False Then
      m_supplierContactID = CType(VerificationRow.Item("SupplierContactID"), Long)
    End If
    If System.DBNull.Value.Equals(VerificationRow.Item("OperatorPortfolioID")) = False Then
      m_operatorPortfolioID = CType(VerificationRow.Item("OperatorPortfolioID"), Long)
    End If
    If System.DBNull.Value.Equals(VerificationRow.Item("SupplierMachineId")) = False Then
      m_SupplierMachineId = CType(VerificationRow.Item("SupplierMachineId"), Long)
    End If
    If System.DBNull.Value.Equals(VerificationRow.Item("SupplierID")) = False Then
      m_SupplierID = CType(VerificationRow.Item("SupplierID"), Long)
    End If
    If System.DBNull.Value.Equals(VerificationRow.Item("CustomerId")) = False Then
      m_CustomerID = CType(VerificationRow.Item("CustomerId"), Integer)
    End If

  End Sub

  ''' <summary>
  ''' Keeps only one owner, chosen by precedence: customer, then machine, then contact, then
  ''' supplier. The portfolio source is set to match. For example, CustomerId 5 with
  ''' SupplierMachineId 9 stores only the customer and gives CustomerPortfolio. If no owner ID is
  ''' positive, mPortfolioSource keeps its default.
  ''' </summary>
  Public Sub New(ByVal po As DAL.OperatorPortfolio)

    ' This call is required by the Windows Form Designer.
    Me.InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    m_operatorPortfolioID = po.OperatorPortfolioID
    If po.CustomerId > 0 Then
      m_CustomerID = po.CustomerId
      mPortfolioSource = DAL.PortfolioSource.CustomerPortfolio
    ElseIf po.SupplierMachineId > 0 Then
      m_SupplierMachineId = po.SupplierMachineId
      mPortfolioSource = DAL.PortfolioSource.AssetPortfolio
    ElseIf po.SupplierContactID > 0 Then
      m_supplierContactID = po.SupplierContactID
      mPortfolioSource = DAL.PortfolioSource.OperatorPortfolio
    ElseIf po.SupplierID > 0 Then
      m_SupplierID = po.SupplierID
      mPortfolioSource = DAL.PortfolioSource.SupplierPortfolio
    End If


  End Sub

#End Region

  ''' <summary>
  ''' Replaces the broker lookup's data source with the table returned by DAL.Broker.getBroker.
  ''' </summary>
  Private Sub bindBroker()

    Dim dt As DataTable = DAL.Broker.getBroker
    cboBroker.Properties.DataSource = dt

  End Sub

  ''' <summary>
  ''' Depends on mFromPortfolioVerification, which only the DataRow constructor sets. If it is
  ''' Nothing, the first Item access throws and the catch reports it. Any exception stops loading at
  ''' that step, so the controls after it keep their previous values.
  ''' </summary>
  Private Sub ShowFromVerification()

    Try

      ' Portfolio item detail

      Dim dr As DataRow = mFromPortfolioVerification

      ' Name is not checked for DBNull; DBNull.ToString gives an empty string, so the textbox is
      ' simply blank.
      txtName.Text = dr.Item("Name").ToString
      txtIdentifier.Text = ""
      If System.DBNull.Value.Equals(dr.Item("Identifier")) = False Then
        txtIdentifier.Text = dr.Item("Identifier").ToString
      End If
      memoDescription.Text = ""
      If System.DBNull.Value.Equals(dr.Item("Description")) = False Then
        memoDescription.Text = dr.Item("Description").ToString
      End If

      memoNotes.Text = ""
      If System.DBNull.Value.Equals(dr.Item("GeneralNotes")) = False Then
        memoNotes.Text = dr.Item("GeneralNotes").ToString
      End If

      ' These flags are cast straight from the row. A DBNull value here throws
      ' InvalidCastException and ends the load in the catch.
      chkPrivate.Checked = CType(dr.Item("isPrivate"), Boolean)
      chkArchive.Checked = CType(dr.Item("isArchive"), Boolean)
      chkIsHide.Checked = CType(dr.Item("isHide"), Boolean)
      ' The row is not read for the public flag, so it always starts unchecked here.
      chkIsPublic.Checked = False

      ' Get all of the portfolio types that are available to the user and check that the portfolio type is 
      ' either on the list and select it otherwise add the type to the list and then select it

      If dr.Item("PortfolioTypeID") <= 0 Then
        ' Only the placeholder text is set for an ID of zero or less, and no item is selected.
        cboPortfolioType.Text = "-- SELECT TYPE --"
      Else

        ' Matches the stored type against the items already offered by ID. If it is missing, a new
        ' PortofolioItem is appended and selected so the saved type still displays. If the lookup
        ' returns Nothing, the combo is left unchanged.
        Dim dpt As DAL.PortfolioType = DAL.PortfolioType.SelectPortfolioType(CInt(dr.Item("PortfolioTypeID")))
        If dpt Is Nothing = False Then
          Dim selected As Boolean = False
          For Each typeItem As PortofolioItem In cboPortfolioType.Properties.Items
            If typeItem.PortfolioTypeID = dpt.PortfolioTypeID Then
              cboPortfolioType.SelectedItem = typeItem
              selected = True
              Exit For
            End If
          Next
          If selected = False Then
            'not in list add it here
            Dim pt As New PortfolioForm.PortofolioItem(dpt.PortfolioTypeID, dpt.TypeName, dpt.ShowBroker)
            cboPortfolioType.Properties.Items.Add(pt)
            cboPortfolioType.SelectedItem = pt
          End If

        End If

      End If

      Me.checkBookingReminder.Checked = CType(dr.Item("BookingReminder"), Boolean)
      Me.checkReceiveSMS.Checked = CType(dr.Item("SMSExpiryReminder"), Boolean)

      ' Cleared first so that a DBNull date shows as empty rather than keeping an earlier value.
      Me.dateExpiry.EditValue = Nothing
      If System.DBNull.Value.Equals(dr.Item("ExpiryDate")) = False Then
        Me.dateExpiry.EditValue = dr.Item("ExpiryDate")
      End If

      Me.dateObtained.EditValue = Nothing
      If System.DBNull.Value.Equals(dr.Item("Obtained")) = False Then
        Me.dateObtained.EditValue = dr.Item("Obtained")
      End If

      ' Precedence here is customer, then contact, then machine. Customer and contact IDs both go
      ' into cboOperator. Clearing the buttons and setting ReadOnly stops the owner from being
      ' changed. AndAlso skips the comparison when the value is DBNull.
      If System.DBNull.Value.Equals(dr.Item("CustomerId")) = False AndAlso dr.Item("CustomerId") > 0 Then
        Me.cboOperator.EditValue = dr.Item("CustomerId")
        Me.cboOperator.Properties.Buttons.Clear()
        Me.cboOperator.Properties.ReadOnly = True
      ElseIf System.DBNull.Value.Equals(dr.Item("SupplierContactID")) = False AndAlso dr.Item("SupplierContactID") > 0 Then
        Me.cboOperator.EditValue = dr.Item("SupplierContactID")
        Me.cboOperator.Properties.Buttons.Clear()
        Me.cboOperator.Properties.ReadOnly = True
      ElseIf System.DBNull.Value.Equals(dr.Item("SupplierMachineId")) = False AndAlso dr.Item("SupplierMachineId") > 0 Then
        Me.cboMachine.EditValue = dr.Item("SupplierMachineId")
        Me.cboMachine.Properties.Buttons.Clear()
        Me.cboMachine.Properties.ReadOnly = True
      End If

      txtBrokerCompanyName.Text = ""
      If System.DBNull.Value.Equals(dr.Item("BrokerCompanyName")) = False Then
        txtBrokerCompanyName.Text = dr.Item("BrokerCompanyName").ToString
      End If

      txtBrokerName.Text = ""
      If System.DBNull.Value.Equals(dr.Item("BrokerName")) = False Then
        txtBrokerName.Text = dr.Item("BrokerName").ToString
      End If

      txtBrokerPhone.Text = ""
      If System.DBNull.Value.Equals(dr.Item("BrokerPhone")) = False Then
        txtBrokerPhone.Text = dr.Item("BrokerPhone").ToString
      End If

      txtBrokerEmail.Text = ""
      If System.DBNull.Value.Equals(dr.Item("BrokerEmail")) = False Then
        txtBrokerEmail.Text = dr.Item("BrokerEmail").ToString
      End If

      '-- hide the unwanted fields
      Me.cboPortfolioType_SelectedIndexChanged(cboPortfolioType, Nothing)

      '-- broker
      cboBroker.EditValue = Nothing
      ' dr("BrokerId") uses the row's default Item property, so it reads the same column as
      ' dr.Item.
      If System.DBNull.Value.Equals(dr("BrokerId")) = False Then
        cboBroker.EditValue = dr("BrokerId")
      End If

      '-- labels
      cboLabels.EditValue = Nothing
      ' Tags are stored as one string in the labels editor.
      If System.DBNull.Value.Equals(dr.Item("PortfolioTags")) = False Then
        cboLabels.EditValue = dr.Item("PortfolioTags").ToString
      End If

    Catch ex As Exception
      ' Logs the message with the stack trace, then shows a generic error while the form stays
      ' open with whatever was filled so far.
      Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      XtraMessageBox.Show("System error loading portofolio item.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try


  End Sub

  ''' <summary>
  ''' Fetches the record by m_operatorPortfolioID and copies its properties into the controls, in
  ''' the same order as ShowFromVerification. It also fills competencies, which the verification
  ''' path does not.
  ''' </summary>
  Private Sub LoadPortfolioItem()

    Try
      Dim po As DAL.OperatorPortfolio = DAL.OperatorPortfolio.SelectOperatorPortfolio(m_operatorPortfolioID)
      If po Is Nothing = False Then
        ' Appends the name to the caption. For example, the title "Portfolio Item" with the name
        ' "Licence" becomes "Portfolio Item [Licence]".
        Text = Text & " [" & po.Name & "]"
        ' Portfolio item detail
        txtName.Text = po.Name
        txtIdentifier.Text = po.Identifier
        memoDescription.Text = po.Description

        ' Private
        chkPrivate.Checked = po.isPrivate
        chkArchive.Checked = po.isArchive
        chkIsPublic.Checked = po.isPublic
        chkIsHide.Checked = po.isHide

        ' Get all of the portfolio types that are available to the user and check that the portfolio type is 
        ' either on the list and select it otherwise add the type to the list and then select it
        If po.PortfolioTypeID = -1 Then
          cboPortfolioType.Text = "-- SELECT TYPE --"
        Else

          ' Only -1 counts as "no type" on this path, so an ID of 0 goes to the lookup. From there
          ' it follows the same select-or-append logic as the verification loader.
          Dim dpt As DAL.PortfolioType = DAL.PortfolioType.SelectPortfolioType(po.PortfolioTypeID)
          If dpt Is Nothing = False Then
            Dim selected As Boolean = False
            For Each typeItem As PortofolioItem In cboPortfolioType.Properties.Items
              If typeItem.PortfolioTypeID = dpt.PortfolioTypeID Then
                cboPortfolioType.SelectedItem = typeItem
                selected = True
                Exit For
              End If
            Next
            If selected = False Then
              'not in list add it here
              Dim pt As New PortfolioForm.PortofolioItem(dpt.PortfolioTypeID, dpt.TypeName, dpt.ShowBroker)
              cboPortfolioType.Properties.Items.Add(pt)
              cboPortfolioType.SelectedItem = pt
            End If

          End If

        End If

        Me.checkBookingReminder.Checked = po.BookingReminder
        Me.checkReceiveSMS.Checked = po.SMSExpiryReminder

        ' A year of 1900 or earlier is treated as unset, so a date such as DateTime.MinValue (year
        ' 1) shows as an empty editor.
        If po.ExpiryDate.Year() > 1900 Then
          Me.dateExpiry.EditValue = po.ExpiryDate
        Else
          Me.dateExpiry.EditValue = Nothing
        End If
        If po.Obtained.Year() > 1900 Then
          Me.dateObtained.EditValue = po.Obtained
        Else
          Me.dateObtained.EditValue = Nothing
        End If

        ' Same owner precedence and locking as in ShowFromVerification: customer, then contact,
        ' then machine.
        If po.CustomerId > 0 Then
          Me.cboOperator.EditValue = po.CustomerId
          Me.cboOperator.Properties.Buttons.Clear()
          Me.cboOperator.Properties.ReadOnly = True
        ElseIf po.SupplierContactID > 0 Then
          Me.cboOperator.EditValue = po.SupplierContactID
          Me.cboOperator.Properties.Buttons.Clear()
          Me.cboOperator.Properties.ReadOnly = True
        ElseIf po.SupplierMachineId > 0 Then
          Me.cboMachine.EditValue = po.SupplierMachineId
          Me.cboMachine.Properties.Buttons.Clear()
          Me.cboMachine.Properties.ReadOnly = True
        End If

        txtBrokerCompanyName.Text = po.BrokerCompanyName
        txtBrokerName.Text = po.BrokerName
        txtBrokerPhone.Text = po.BrokerPhone
        txtBrokerEmail.Text = po.BrokerEmail

        '-- hide the unwanted fields
        Me.cboPortfolioType_SelectedIndexChanged(cboPortfolioType, Nothing)

        '-- broker
        If po.BrokerId > 0 Then
          ' A broker ID of zero or less clears the broker lookup.
          cboBroker.EditValue = po.BrokerId
        Else
          cboBroker.EditValue = Nothing
        End If

        '-- competences
        cboCompetencies.SetEditValue(DAL.OperatorPortfolioExtended.getCompetencies(m_operatorPortfolioID))

        '-- labels
        cboLabels.EditValue = po.PortfolioTags

        '-- notes
        memoNotes.Text = po.GeneralNotes


      Else
        ' When no record comes back for the ID, the user is told and the form closes right away
        ' without filling any fields.
        XtraMessageBox.Show("Could Not load portfolio item to update! This form will now close.", "Update Portfolio Item", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Close()
      End If


    Catch ex As Exception
      ' Same reporting as the verification loader: log the message and stack trace, then show a
      ' generic error message.
      Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      XtraMessageBox.Show("System error loading portofolio item.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

End Class
