' Report titled by the constructor header and footed by the app brand name, which prints whichever
' grid is assigned to it.
Imports Braletix.Library
Imports DevExpress.XtraGrid

Public Class rptPrintSchedule
    Public Sub New(ByVal header As String)

        ' This call is required by the designer.
        InitializeComponent()

        XrLabel1.Text = header
        lblReportFooter.Text = GlobalApp.ReportFooterBrandName

    End Sub
#Region "Print"
    Dim mgrid As GridControl


    Public Property grid() As GridControl
        Get

            Return mgrid
        End Get
        Set(ByVal Value As GridControl)
            mgrid = Value
            ' The setter also passes the grid to the container as its printed content, so the two
            ' references stay in step.
            PrintableComponentContainer1.PrintableComponent = mgrid
        End Set
    End Property

#End Region

End Class
