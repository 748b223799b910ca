' Builds a docket summary report around one subreport, passing it the signature image, the dataset
' and two flags read from the dataset's first row. Each of four named tables that is empty
' triggers a matching call on the subreport before it becomes the report source.
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.Office.History


Public Class rptWebDocketSummary

    Public Sub New(ByVal signature As Image,
                   ByVal data As DataSet)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim isShowToll As Boolean
        Dim showInternalNo As Boolean


        lblFooter.Text = GlobalApp.ReportFooterBrandName


        ' With no rows in the first table, both flags keep their default of False.
        If data.Tables(0).Rows.Count > 0 Then
            isShowToll = data.Tables(0).Rows(0).Item("isShowToll")
        End If

        If data.Tables(0).Rows.Count > 0 Then
            showInternalNo = data.Tables(0).Rows(0).Item("ShowInternalJobNumber")
        End If

        Dim sub1 As rptWebDocketSummary_Sub1 = New rptWebDocketSummary_Sub1(signature, isShowToll, showInternalNo)
        sub1.DataSource = data

        ' Each named table must exist in the dataset.
        If data.Tables("webDocketAttachment").Rows.Count = 0 Then
            sub1.NoAttachment()
        End If

        If data.Tables("webDocketDumpSite").Rows.Count = 0 Then
            sub1.NoDumpsite()
        End If

        If data.Tables("webPreStartQuestions").Rows.Count = 0 Then
            sub1.NoQuestion()
        End If

        If data.Tables("webDocketTolls").Rows.Count = 0 Then
            sub1.NoToll()
        End If

        ' The subreport is assigned only after its data source and the empty-table calls are set.
        XrSubreport1.ReportSource = sub1



    End Sub

End Class
