' Builds a pre-start report by creating a sub-report from a dataset with a signature image and two
' flags read from the first table's first row, then attaching it to the report's subreport
' control. Each empty attachment, dump site, question or toll table triggers a matching call on
' the sub-report.
Imports DevExpress.XtraReports.UI
Imports System.Drawing

Public Class rptPreStart
    Sub New(signature As Image, data As DataSet)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim isShowToll As Boolean
        ' Both flags stay False when the first table has no rows.
        If data.Tables.Item(0).Rows.Count > 0 Then
            isShowToll = data.Tables.Item(0).Rows.Item(0)("isShowToll")
        End If
        Dim ShowInternalJobNumber As Boolean
        If data.Tables.Item(0).Rows.Count > 0 Then
            ShowInternalJobNumber = data.Tables.Item(0).Rows.Item(0)("ShowInternalJobNumber")
        End If


        Dim prestartsub As New rptPreStart_Sub1(signature, isShowToll, ShowInternalJobNumber)
        prestartsub.DataSource = data

        If data.Tables("webDocketAttachment").Rows.Count = 0 Then
            prestartsub.NoAttachment()
        End If

        If data.Tables("webDocketDumpSite").Rows.Count = 0 Then
            prestartsub.NoDumpsite()
        End If

        If data.Tables("webPreStartQuestions").Rows.Count = 0 Then
            prestartsub.NoQuestion()
        End If


        If data.Tables("webDocketTolls").Rows.Count = 0 Then
            prestartsub.NoToll()
        End If

        ' The sub-report is attached only after its data source and empty-table calls are set.
        XrSubreport1.ReportSource = prestartsub


    End Sub

End Class
