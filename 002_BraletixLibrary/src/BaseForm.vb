' Base DevExpress form that runs its designer setup and turns off advanced title-bar painting.
Imports DevExpress.XtraEditors

Partial Public Class BaseForm
    Inherits XtraForm

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property SupportAdvancedTitlePainting As Boolean
        Get
            Return False
        End Get
    End Property

End Class
