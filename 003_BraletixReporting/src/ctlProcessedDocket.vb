''' <summary>
''' A user control that runs a processed-docket report when its load button is clicked. It checks
''' the docket number box, parses an optional job ID, fetches a DataTable from the data layer and
''' binds it to the report created in the constructor. If the control sits on a ReportsCenter form,
''' it shows that form's wait indicator during the fetch and passes the bound report to it for
''' display. IReport exposes the report and a fixed identifier.
''' </summary>
Public Class ctlProcessedDocket

    Implements IReport

#Region "Private Variables"
    ''' <summary>
    ''' Created once in the constructor and rebound on each load, so report always returns the same
    ''' instance.
    ''' </summary>
    Private mReport As rptProcessedDocket
#End Region

#Region "Public Properties"

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "ProcessedDocket"
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mReport = New rptProcessedDocket
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Returns Nothing if the control has no form or its form is not a ReportsCenter; callers then
    ''' skip the wait indicator and display.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If
        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub
    Private Sub GetData()
        Dim reportsCenter As ReportsCenter = getParent()

        Try

            ' Whitespace-only input counts as empty, so the error is shown, focus moves to the box
            ' and nothing is fetched.
            If String.IsNullOrEmpty(Me.txtDocketNumber.Text.Trim) Then
                Me.errorProvider.SetError(Me.txtDocketNumber, "Please enter a valid docket number")
                Me.txtDocketNumber.Focus()
                Exit Sub
            Else
                Me.errorProvider.SetError(Me.txtDocketNumber, String.Empty)
            End If

            ' Stays 0 when the box is blank, and TryParse also writes 0 for text such as "12a".
            Dim jobID As Integer = 0
            If Me.txtJobID.Text.Trim.Length > 0 Then
                Integer.TryParse(Me.txtJobID.Text.Trim, jobID)
            End If

            If Not reportsCenter Is Nothing Then reportsCenter.showWF()

            Dim returnDT As DataTable = Library.DAL.BookingExtended.rptProcessDocket(Me.txtDocketNumber.Text.Trim, jobID)

            ' DataMember is set to this same name so the report binds to the returned table.
            returnDT.TableName = "ProcessDocket"
            mReport.DataSource = returnDT
            mReport.DataMember = returnDT.TableName

            If Not reportsCenter Is Nothing Then reportsCenter.ShowReport(mReport)

        Catch ex As Exception
            If Not reportsCenter Is Nothing Then reportsCenter.closeWF()
            Throw ex
        Finally
            ' Also runs on success, so the wait indicator closes after the report is handed over.
            If Not reportsCenter Is Nothing Then reportsCenter.closeWF()
        End Try

    End Sub
#End Region

#Region "Events"

    Private Sub ctlProcessedDocket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GetData()
    End Sub

    ''' <summary>
    ''' Clears only the two inputs; the report keeps its last bound data.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.txtDocketNumber.Text = ""
        Me.txtJobID.Text = ""
    End Sub

#End Region

End Class
