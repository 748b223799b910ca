' A user control builds the forward-expiration report from a day count entered in spDays.
' GenerateReport fetches a table for that horizon, gives the report today's midnight and that date
' plus the days, and binds the table to it. Inside a ReportsCenter it shows a wait form and hands
' the report over, and the export button reuses the last table.
Imports Braletix.Library.DAL
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports Braletix.Library
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class ctlOperatorForwardExpiration
	Implements IReport


#Region "Member Variables"
    Private mReport As rptOperatorForwardExpiration
    Private mData As DataTable
#End Region

#Region "Constructors"
	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		mReport = New rptOperatorForwardExpiration
	End Sub
#End Region

#Region "Properties"
	Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
		Get
			Return mReport
		End Get
	End Property

	Public ReadOnly Property reportId As String Implements IReport.reportId
		Get
			Return "OperatorForwardExpiration"
		End Get
	End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns Nothing both when there is no parent form and when the parent is not a
    ''' ReportsCenter.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If ParentForm IsNot Nothing Then
            Return TryCast(ParentForm, ReportsCenter)
        End If

        Return Nothing
    End Function

	Public Sub RunDefault() Implements IReport.RunDefault
		GenerateReport()
	End Sub

	Private Sub GenerateReport()

		'if have no parent then this control is being used in the run report dialog
		Dim the_parent As ReportsCenter = getParent()


        Try
            If the_parent IsNot Nothing Then the_parent.showWF()
            ' With spDays at 30, a run at 15:00 on the 10th gives a range from the 10th at
            ' midnight to 30 days later at midnight.
            Dim fromDate As DateTime = New DateTime(Now().Year, Now().Month, Now.Day, 0, 0, 0)
            Dim toDate As DateTime = fromDate.AddDays(spDays.Value)

            mData = OperatorPortfolioExtended.rptOperatorForwardExpiration(spDays.Value)

            ' This name matches the DataMember set below, which the report uses to find the table.
            mData.TableName = "OperatorForwardExpiration"
            mReport.runreport(fromDate, toDate)
            report.DataSource = mData
            report.DataMember = "OperatorForwardExpiration"
            If the_parent IsNot Nothing Then
                the_parent.ShowReport(mReport)
            End If
        Catch ex As Exception
            If the_parent IsNot Nothing Then the_parent.closeWF()
            Throw ex
        Finally
            ' On failure closeWF runs in both the catch and this block.
            If the_parent IsNot Nothing Then the_parent.closeWF()
        End Try
    End Sub
#End Region

#Region "Control Events"
    Private Sub ctlOperatorForwardExpiration_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Thirty days is the starting horizon, and SimpleButton1 restores it.
        spDays.Value = 30
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        spDays.Value = 30
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click

        ' Export uses the last generated table and does not rerun when spDays has changed since.
        If mData Is Nothing Then
            GenerateReport()
        End If

        ReportUtils.Export(mData)

    End Sub


#End Region
End Class
