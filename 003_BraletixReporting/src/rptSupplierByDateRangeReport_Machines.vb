' Just before the report prints, it fills the bs_Machines binding source with rows for one
' supplier, a date and an availability flag. The data-access layer supplies these rows. If there
' are no rows, the report hides itself instead. Set the three filter values through the
' parameterised constructor.
#Region " Imports "

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.errors
Imports Braletix.Library.securityCenter
Imports Braletix.Library.commonFunctions
Imports Braletix.Library.Utilities

#End Region ' Imports

Public Class rptSupplierByDateRangeReport_Machines

#Region " Declarations "

    ''' <summary>
    ''' Nothing gives Date.MinValue (year 1), so a report built with the parameterless constructor
    ''' fails the 1900 check and never queries.
    ''' </summary>
    Private _availableDate As Date = Nothing
    Private _supplierID As Integer
    Private _showOnlyAvailable As Boolean

#End Region ' Declarations

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal availableDate As Date, ByVal supplierID As Integer, ByVal showOnlyAvailable As Boolean)
        ' This runs InitializeComponent first, so bs_Machines exists before the filter fields are
        ' stored.
        Me.New()

        _availableDate = availableDate
        _supplierID = supplierID
        _showOnlyAvailable = showOnlyAvailable
    End Sub

#End Region ' Constructors

#Region " Data Access "

    Private Sub LoadData()
        Try
            If _availableDate.Year < 1900 Then Return

            Using ds As Data.DataSet = Library.DAL.SupplierMachineExtended.SelectAllAvailableBySupplierIDAndAvailableDate(_availableDate, _supplierID, _showOnlyAvailable)
                If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    bs_Machines.DataSource = ds
                    bs_Machines.DataMember = ds.Tables(0).TableName
                Else
                    ' A missing table or zero rows hides the report rather than binding an empty
                    ' source.
                    Me.Visible = False
                End If
            End Using
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so printing goes on without newly bound data.
            Library.Errors.LogError.Write(ex)
        End Try
    End Sub

#End Region ' Data Access

#Region " Methods "

    ''' <summary>
    ''' The query runs on each print pass, using the values fixed at construction.
    ''' </summary>
    Private Sub rptSupplierByDateRangeReport_Machines_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.BeforePrint
        LoadData()
    End Sub

#End Region ' Methods

End Class
