' Lets the user pick supplier types and builds the training and compliance register report for
' them. On load, the checked list is filled from the supplier type data and every item is checked.
' GenerateReport joins the checked values, fetches a three-table DataSet for them, and passes it
' to the report. The parent ReportsCenter, when there is one, shows a wait form during the fetch
' and then displays the report. Both RunDefault and the load button reach that same path.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Braletix.Library
Imports Braletix.Library.Utility
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports Braletix.Library.Data.DstMain

Public Class ctlTrainingComplianceRegister
   Inherits Braletix.Library.BaseUserControl
   Implements IReport


#Region "Public Properties"

   Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
      Get
         Return mReport
      End Get
   End Property

   Public ReadOnly Property reportId() As String Implements IReport.reportId
      Get
         Return "AssetRegisterTraining"
      End Get
   End Property

#End Region

#Region "Private Members"

   Private mReport As rptTrainingComplianceRegister

#End Region

#Region "Public Methods"

   Public Sub New()
      InitializeComponent()
      mReport = New rptTrainingComplianceRegister
   End Sub

#End Region

#Region "Private Methods"


   ''' <summary>
   ''' Adds one item per row of the first table, with SupplierTypeID as value and TypeName as
   ''' caption. Errors are logged and shown, not rethrown, so the list may end up partly or wholly
   ''' empty.
   ''' </summary>
   Private Sub LoadSupplierType()
      Try
         Using SupplierTypeSet As DataSet = DAL.SupplierType.SelectAllSupplierType()

            If SupplierTypeSet IsNot Nothing Then
               If SupplierTypeSet.Tables.Count > 0 Then
                  For Each Row As DataRow In SupplierTypeSet.Tables(0).Rows
                     checkedSupplierType.Properties.Items.Add(Row("SupplierTypeID"), Row("TypeName").ToString())
                  Next
               End If
            End If

         End Using

         'select all
         checkedSupplierType.CheckAll()

      Catch ex As System.Exception
         Errors.LogError.Write( _
          "System error loading supplier type." _
          , "Loading supplier type was interrupted due to a system error." _
          , "Please check the error below and try again.", ex _
          , MessageBoxButtons.OK, MessageBoxIcon.Hand, HandledExceptionManager.UserErrorDefaultButton.Default)
      End Try
   End Sub

   ''' <summary>
   ''' Returns Nothing when the control is not hosted, or when the host is not a ReportsCenter.
   ''' Every call on the parent below is guarded for that case.
   ''' </summary>
   Private Function getParent() As ReportsCenter
      If ParentForm IsNot Nothing Then
         Return TryCast(Me.ParentForm, ReportsCenter)
      End If
      Return Nothing
   End Function

   Public Sub RunDefault() Implements IReport.RunDefault
      GenerateReport()
   End Sub

   Private Sub GenerateReport()

      Const ThisMethod As String = "GenerateReportn"

      Dim parentCenter As ReportsCenter = getParent()

      Try
         Dim SupplierTypeList As String
         SupplierTypeList = String.Empty

         For Each item As CheckedListBoxItem In checkedSupplierType.Properties.GetItems
            ' CheckState is converted to Boolean here, so both Checked and Indeterminate items
            ' count.
            If item.CheckState Then
               If item.Value IsNot Nothing Then
                  ' Values 3 and 7 checked give "3,7". With nothing checked, an empty string goes
                  ' to the data call.
                  SupplierTypeList &= IIf(SupplierTypeList.Length > 0, ",", "") & item.Value.ToString()
               End If
            End If
         Next

         If parentCenter IsNot Nothing Then
            parentCenter.showWF()
         End If

         Dim DSSupplier = DAL.OperatorPortfolioExtended.rptTrainingAndComplienceRegister(SupplierTypeList)
         ' Renames the tables by position, so the data call must return at least three tables, or
         ' indexing throws.
         DSSupplier.Tables(0).TableName = "TrainingComplianceRegister"
         DSSupplier.Tables(1).TableName = "PortfolioType"
         DSSupplier.Tables(2).TableName = "Compliance"

         mReport.runreport(DSSupplier)

         ' Without a ReportsCenter the report is still run, but never displayed.
         If parentCenter IsNot Nothing Then parentCenter.ShowReport(mReport)

      Catch ex As Exception
         If parentCenter IsNot Nothing Then
            parentCenter.closeWF()
         End If

         Throw ex
      Finally
         ' Closes the wait form on every path, after success as well as after an error.
         If parentCenter IsNot Nothing Then
            parentCenter.closeWF()
         End If
      End Try

   End Sub

#End Region

#Region "Event Handlers"

   ''' <summary>
   ''' Fills the supplier list once, when the control loads, before any report can be generated.
   ''' </summary>
   Private Sub ctlTrainingComplianceRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      LoadSupplierType()
   End Sub

   Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
      GenerateReport()
   End Sub

   Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
      checkedSupplierType.EditValue = Nothing
   End Sub

   Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

   End Sub

#End Region

End Class
