' Lists a supplier's contacts available on one date in a DevExpress report. The parameterized
' constructor stores the filters, then BeforePrint loads and binds the data, or hides the report
' when no rows come back.
Imports Braletix.Library
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Public Class rptSupplierByDateRangeReport_Operators

#Region "Private Variables"

    Private _availableDate As Date = Nothing
    Private _supplierID As Integer
    Private _showOnlyAvailable As Boolean
#End Region

#Region "Public Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(availableDate As Date, supplierID As Integer, showOnlyAvailable As Boolean)
        Me.New()
        _availableDate = availableDate
        _supplierID = supplierID
        _showOnlyAvailable = showOnlyAvailable
        ' The header table and the detail table lose the reason column together, so their columns
        ' stay aligned.
        If showOnlyAvailable Then
            Me.XrTable2.DeleteColumn(Me.colReason, False)
            Me.XrTable3.DeleteColumn(Me.cellReason, False)
        End If
    End Sub

#End Region

#Region "Private Functions"

    Private Sub LoadData()
        Try

            ' A report built with the parameterless constructor keeps the default Date of year 1,
            ' so nothing loads.
            If _availableDate.Year < 1900 Then Exit Sub

            Using ds As DataSet = DAL.SupplierContactExtended.SelectAllAvailableBySupplierIDAndAvailableDate(_availableDate, _supplierID, _showOnlyAvailable)
                If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    Me.bs_Operators.DataSource = ds
                    Me.bs_Operators.DataMember = ds.Tables(0).TableName
                Else
                    ' With no rows, the whole report is hidden rather than printed empty.
                    Me.Visible = False
                End If
            End Using
        Catch ex As Exception
            ' Errors are logged and swallowed, which leaves the report unbound.
            Errors.LogError.Write(ex)
        End Try

    End Sub

#End Region

#Region "Events"


    Private Sub rptSupplierByDateRangeReport_Operators_BeforePrint(sender As Object, e As CancelEventArgs) Handles MyBase.BeforePrint
        Me.LoadData()
    End Sub

#End Region

End Class
