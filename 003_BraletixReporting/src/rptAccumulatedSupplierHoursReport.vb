Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' The hours the chosen suppliers have accumulated between two dates, read by runreport.
''' </summary>
Public Class rptAccumulatedSupplierHoursReport
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Accumulated Supplier Hours")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date, ByVal supplierIDs As String)
        ' Dates print day first, e.g. the 5th of March prints as 05/03 followed by the year.
        setTitle(String.Format("Accumulated Supplier Hours from {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", fromDate, toDate))
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        params(0).Value = fromDate
        params(1) = New SqlParameter("@toDate", SqlDbType.DateTime)
        params(1).Value = toDate
        ' supplierIDs goes to the procedure unchanged, so its format is whatever
        ' rptAccumulatedSupplierHours expects.
        params(2) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar)
        params(2).Value = supplierIDs
        ' The whole data set is bound; rptTableReport.Data picks its DataMember table or its first
        ' table.
        DataSource = SqlHelper.ExecuteDataset(Library.Utils.ConnectionString, CommandType.StoredProcedure, "rptAccumulatedSupplierHours", params)
    End Sub

End Class
