Imports System.ComponentModel
Imports DevExpress.XtraLayout

Partial Public Class BaseLayoutControl
    Inherits LayoutControl

#Region "Methods"
    <System.Diagnostics.DebuggerNonUserCode()>
    Sub New(ByVal container As IContainer)
        MyClass.New()

        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.AllowCustomization = False
        ' Run-time layout customization is switched off, and the focused item is highlighted.
        Me.OptionsView.HighlightFocusedItem = True

    End Sub
#End Region


End Class
