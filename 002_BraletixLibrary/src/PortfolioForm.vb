' Declares the designer-managed half of PortfolioForm. Its Dispose override releases the
' designer's component container before the base form disposes. It holds the layout items and
' editors that make up the form: broker, labels, competencies, public and hide flags, and an audit
' tab. It also keeps per-instance state: several supplier, operator and customer IDs, the
' portfolio source, a loading flag, a verification row and a users table.
Imports Braletix.Library.DAL
Imports Braletix.OAuth
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports _dorvirio.Attachment
Imports DevExpress.XtraLayout.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PortfolioForm
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' Components are released only on explicit disposal, not during finalization. The
            ' Nothing check covers a form whose designer never created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents txtBrokerCompanyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboLabels As DevExpress.XtraEditors.TokenEdit
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboBroker As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents loBroker As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkIsPublic As BaseCheckEdit
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkIsHide As BaseCheckEdit
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboCompetencies As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ctrAudit1 As ctrAudit
    Friend WithEvents tabAudit As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem24 As DevExpress.XtraLayout.LayoutControlItem

    Dim m_supplierContactID As Long
    Dim m_operatorPortfolioID As Long
    Dim m_SupplierMachineId As Long
    Dim m_SupplierID As Long
    ''' <summary>
    ''' Unlike the Long IDs above, this is an Integer, so only values in the Int32 range fit.
    ''' </summary>
    Dim m_CustomerID As Integer
    Dim mPortfolioSource As PortfolioSource
    Dim mIsLoading As Boolean
    Private mFromPortfolioVerification As DataRow
    Private mUsers As DataTable
End Class
