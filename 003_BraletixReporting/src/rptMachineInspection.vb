''' <summary>
''' A report whose data constructor copies header fields from the first row of the DataSet's first
''' table into labels, then binds the report body to the second table. The parameterless constructor
''' only sets the footer brand text.
''' </summary>
Public Class rptMachineInspection

    Public Sub New()
        InitializeComponent()
        Me.lblReportFooter.Text = Library.GlobalApp.ReportFooterBrandName
    End Sub

    Public Sub New(ByVal data As DataSet)
        InitializeComponent()

        Dim row As DataRow

        ' Table 0 must hold at least one row, or Rows(0) throws.
        row = data.Tables(0).Rows(0)
        Me.lblFleetNo.Text = row("fleetno").ToString
        Me.lblMachineName.Text = row("MachineName").ToString
        Me.lblJobNo.Text = row("JobNo").ToString
        Me.lblCustomer.Text = row("customerName").ToString
        Me.lblSerial.Text = row("Serial").ToString
        Me.lblMeter.Text = row("meter").ToString
        Me.lblNotes.Text = row("notes").ToString

        Dim reading As Double = 0
        ' A null, empty or unparsable reading shows as 0; "1234.6" displays as "1,235 Hours/Kms".
        If Not System.DBNull.Value.Equals(row("Reading")) AndAlso row("Reading").ToString.Length > 0 Then
            Double.TryParse(row("Reading").ToString, reading)
        End If
        Me.lblPreviousReading.Text = String.Format("{0:#,##0} Hours/Kms", reading)

        'Caution 2nd Recordset
        data.Tables(1).TableName = "OffhireInspection"
        Me.DataSource = data.Tables(1)
        ' Must match the table name set just above.
        Me.DataMember = "OffhireInspection"
    End Sub

End Class
