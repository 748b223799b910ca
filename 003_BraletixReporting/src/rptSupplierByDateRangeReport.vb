' Builds a supplier report for a date range, filtered by supplier types and by availability, with
' machine and/or operator subreports for each supplier row. The caller constructs the report and
' then calls runreport. runreport stores its arguments in fields, loads the data set into
' bs_Suppliers and fills the title, supplier-type and period labels. It also attaches BeforePrint
' handlers to the subreports chosen by the visibility value. At print time, those handlers read
' the current row's date and supplier ID labels and build a new subreport source from them.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Braletix.Library
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class rptSupplierByDateRangeReport
    ''' <summary>
    ''' Both dates stay at Date.MinValue until runreport assigns them.
    ''' </summary>
    Private m_startDate As Date = Date.MinValue
    Private m_endDate As Date = Date.MinValue
    Private m_supplierTypeIDs As String
    Private m_supplierTypesNames As String
    Private m_showOnlyAvailable As Boolean
    ''' <summary>
    ''' A value of 1 shows machines only and 2 shows operators only; any other value shows both. The
    ''' value is also passed to the data query.
    ''' </summary>
    Private m_visibility As Integer

    Public Sub New()
        InitializeComponent()

        ' Makes the header subreport match the width of its container control, with the Single
        ' width rounded to the nearest Integer.
        DirectCast(XrSubreport1.ReportSource, rptReportsHeader).PageWidth = CInt(XrSubreport1.WidthF)

        lblReportFooter.Text = GlobalApp.ReportFooterBrandName

    End Sub

    ''' <summary>
    ''' Handlers are added on every call and are not removed here.
    ''' </summary>
    Public Sub runreport(ByVal _fromDate As Date, ByVal _toDate As Date, ByVal _supplierTypeIDs As String, ByVal _supplierTypesNames As String, ByVal _showOnlyAvailable As Boolean, ByVal _visibility As Integer)
        m_startDate = _fromDate
        m_endDate = _toDate

        m_supplierTypeIDs = _supplierTypeIDs
        m_supplierTypesNames = _supplierTypesNames
        m_showOnlyAvailable = _showOnlyAvailable
        m_visibility = _visibility

        'Load the records for the report
        LoadData(m_startDate, m_endDate, m_supplierTypeIDs)

        If m_showOnlyAvailable Then
            xrlTitle.Text = "Available Suppliers"
        Else
            xrlTitle.Text = "Unavailable Suppliers"
        End If

        ' When no type IDs are given (Nothing or empty), the supplier-types label keeps its
        ' designer text.
        If Not String.IsNullOrEmpty(m_supplierTypeIDs) Then
            xrLabelSupplierTypes.Text = "Supplier Types: " & m_supplierTypesNames
        End If

        Dim visibilityStr As String = String.Empty
        ' For example, _visibility = 0 falls to the Else branch: both subreports are visible and
        ' both handlers are attached.
        If (m_visibility = 1) Then
            visibilityStr = "Visibility: Show Machines"
            AddHandler subRepMachines.BeforePrint, AddressOf subRepMachines_BeforePrint
            subRepMachines.Visible = True
            subRepOperators.Visible = False
        ElseIf (m_visibility = 2) Then
            visibilityStr = "Visibility: Show Operators"
            AddHandler subRepOperators.BeforePrint, AddressOf subRepOperators_BeforePrint
            subRepMachines.Visible = False
            subRepOperators.Visible = True
        Else
            visibilityStr = "Visibility: Show All"
            AddHandler subRepMachines.BeforePrint, AddressOf subRepMachines_BeforePrint
            AddHandler subRepOperators.BeforePrint, AddressOf subRepOperators_BeforePrint
            subRepMachines.Visible = True
            subRepOperators.Visible = True
        End If

        xrLabelPeriodOfTime.Multiline = True
        xrLabelPeriodOfTime.WordWrap = True
        ' In .NET format strings, "/" is the culture's date separator, so 5 March may print as
        ' 05/03 or with another separator, followed by the four-digit year.
        Dim value As String = String.Format("From {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", m_startDate, m_endDate) & vbNewLine & visibilityStr
        xrLabelPeriodOfTime.Text = value

    End Sub

    Private Sub LoadData(ByVal dateFrom As Date, ByVal dateTo As Date, ByVal supplierTypeIDs As String)

        Try
            Using ds = DAL.SupplierExtended.SelectAllSuppliersAvailableByDatesAndSupplierTypeID(dateFrom, dateTo, supplierTypeIDs, m_showOnlyAvailable, m_visibility)
                ' If no data set comes back, or the call throws, the binding source keeps its
                ' previous data; an error is logged and shown to the user.
                If ds IsNot Nothing Then
                    bs_Suppliers.DataSource = ds
                    ' The report binds to the first table in the data set by that table's name.
                    bs_Suppliers.DataMember = ds.Tables(0).TableName
                End If
            End Using

        Catch ex As Exception
            Errors.LogError.Write(ex)
            XtraMessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub

    Private Sub InitializeSubReport1(availabilityDate As Date, supplierID As Integer)
        ' A new source is built for every row, so each subreport shows only the current supplier
        ' and date.
        subRepMachines.ReportSource = New rptSupplierByDateRangeReport_Machines(availabilityDate, supplierID, m_showOnlyAvailable)
    End Sub

    Private Sub InitializeSubReport2(availabilityDate As Date, supplierID As Integer)
        subRepOperators.ReportSource = New rptSupplierByDateRangeReport_Operators(availabilityDate, supplierID, m_showOnlyAvailable)
    End Sub

    Private Sub Detail1_BeforePrint(sender As Object, e As CancelEventArgs)
        Try
            ' Hides the detail band when the machines subreport returned no rows. If the check
            ' throws, the user is shown a message and the band still prints.
            If subRepMachines.ReportSource.RowCount = 0 Then
                e.Cancel = True
            End If

        Catch ex As Exception
            XtraMessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub

    Private Sub Detail2_BeforePrint(sender As Object, e As CancelEventArgs)
        Try
            If subRepOperators.ReportSource.RowCount = 0 Then
                e.Cancel = True
            End If

        Catch ex As Exception
            XtraMessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub

    Private Sub subRepMachines_BeforePrint(sender As Object, e As CancelEventArgs)
        Try
            Dim date_availability As Date
            Dim supplier_ID As Integer

            ' If either label fails to parse, the subreport keeps whatever source it already had.
            If Date.TryParse(xrLabelAvailableDate.Text(), date_availability) AndAlso Integer.TryParse(xrLabelSupplierID.Text(), supplier_ID) Then
                InitializeSubReport1(date_availability, supplier_ID)
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex)
            ' An exception cancels printing of this subreport control only, after the error is
            ' logged.
            e.Cancel = True
        End Try
    End Sub

    Private Sub subRepOperators_BeforePrint(sender As Object, e As CancelEventArgs)
        Try
            Dim date_availability As Date
            Dim supplier_ID As Integer

            ' Does the same as the machines handler, but builds the operators subreport for the
            ' current row.
            If Date.TryParse(xrLabelAvailableDate.Text(), date_availability) AndAlso Integer.TryParse(xrLabelSupplierID.Text(), supplier_ID) Then
                InitializeSubReport2(date_availability, supplier_ID)
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex)
            e.Cancel = True
        End Try
    End Sub

End Class
