' Manages customer type records, mostly through one stored procedure, spCustomerType, whose @mode
' parameter selects the operation. getList passes the caller's mode, while the other calls send
' the fixed values update_ord, byid and delete. getDefault reads the table directly for the first
' row flagged isDefault. Save calls Save_CustomerType with the full record, sends unset template
' and package ids as NULL, and leaves the returned id in the caller's Id argument. All members are
' shared and go through SqlHelper with Utils.ConnectionString.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
  Public Class CustomerType

#Region "Static Methods"
    Public Shared Function getDefault() As Integer
      ' isNull(isDefault,0) treats a NULL flag as not default, so only rows explicitly set to 1
      ' qualify. Because top 1 has no order by, this query does not fix which row is returned when
      ' several are flagged.
      Dim sql As String = "select top 1 Id from CustomerType where isNull(isDefault,0)=1"
      Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql)
      If ds.Tables(0).Rows.Count > 0 Then
        Return ds.Tables(0).Rows(0)("Id")
      End If
      ' Zero signals that no default type was found, so callers must treat 0 as that case rather
      ' than as an Id.
      Return 0
    End Function
    ''' <summary>
    ''' The mode is passed straight to spCustomerType, so the accepted values and the shape of the
    ''' returned table depend on that procedure.
    ''' </summary>
    Public Shared Function getList(mode As String) As DataTable
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = mode


      Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerType", params).Tables(0)
    End Function
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
      Dim params(2) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = id

      params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = displayOrder

      params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(2).Direction = ParameterDirection.Input
      ' The fixed mode update_ord directs spCustomerType to change the display order of the row
      ' with @Id.
      params(2).Value = "update_ord"


      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerType", params)
    End Sub
    Public Shared Function getByID(Id As Integer) As DataRow
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id

      params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(1).Direction = ParameterDirection.Input
      ' Mode byid asks spCustomerType for the row with @Id; Nothing is returned when the first
      ' result table has no rows.
      params(1).Value = "byid"

      Dim dsReturn As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerType", params)
      If dsReturn.Tables(0).Rows.Count > 0 Then
        Return dsReturn.Tables(0).Rows(0)
      End If
      Return Nothing
    End Function
    ''' <summary>
    ''' Saves a whole customer type in one call. Each template and accounting package id below 1 is
    ''' sent as NULL instead of as a number, and Id comes back holding the id column of the first
    ''' row Save_CustomerType returns.
    ''' </summary>
    Public Shared Sub Save(ByRef Id As Long, Name As String, color As Nullable(Of Integer), AccountingPackageId As Integer, DisplayOrder As Integer, UpdatedBy As Integer, MobileDocketTemplateId As Integer, PreStartTemplateId As Integer, SubcontractorTemplateId As Integer, isDefault As Boolean, BatchReportTemplateId As Integer, StandardQuoteTemplateId As Integer, CraneQuoteTemplateId As Integer, TruckQuoteTemplateId As Integer, InvoiceTemplateId As Integer)
      Dim params(14) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id

      params(1) = New SqlParameter("@Name", SqlDbType.VarChar, 125)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = Name

      params(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
      params(2).Direction = ParameterDirection.Input
      params(2).Value = DisplayOrder

      params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
      params(3).Direction = ParameterDirection.Input
      params(3).Value = UpdatedBy

      params(4) = New SqlParameter("@Color", SqlDbType.Int)
      params(4).Direction = ParameterDirection.Input
      ' A color with no value is stored as NULL, while any value, including zero, is sent as is.
      If color.HasValue Then
        params(4).Value = color
      Else
        params(4).Value = DBNull.Value
      End If

      params(5) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
      params(5).Direction = ParameterDirection.Input
      ' Zero or negative values are sent as NULL rather than as a number. For example,
      ' AccountingPackageId 0 sends NULL while 7 sends 7, and every template id below follows the
      ' same rule.
      If AccountingPackageId > 0 Then
        params(5).Value = AccountingPackageId
      Else
        params(5).Value = DBNull.Value
      End If

      params(6) = New SqlParameter("@MobileDocketTemplateId", SqlDbType.BigInt)
      params(6).Direction = ParameterDirection.Input
      If MobileDocketTemplateId > 0 Then
        params(6).Value = MobileDocketTemplateId
      Else
        params(6).Value = DBNull.Value
      End If
      params(7) = New SqlParameter("@PreStartTemplateId", SqlDbType.BigInt)
      params(7).Direction = ParameterDirection.Input
      If PreStartTemplateId > 0 Then
        params(7).Value = PreStartTemplateId
      Else
        params(7).Value = DBNull.Value
      End If
      params(8) = New SqlParameter("@SubcontractorTemplateId", SqlDbType.BigInt)
      params(8).Direction = ParameterDirection.Input
      If SubcontractorTemplateId > 0 Then
        params(8).Value = SubcontractorTemplateId
      Else
        params(8).Value = DBNull.Value
      End If

      params(9) = New SqlParameter("@isDefault", SqlDbType.BigInt)
      params(9).Direction = ParameterDirection.Input
      ' isDefault is sent exactly as given, with no conversion to NULL, unlike the id fields
      ' around it.
      params(9).Value = isDefault

      params(10) = New SqlParameter("@BatchReportTemplateId", SqlDbType.BigInt)
      params(10).Direction = ParameterDirection.Input
      If BatchReportTemplateId > 0 Then
        params(10).Value = BatchReportTemplateId
      Else
        params(10).Value = DBNull.Value
      End If

      params(11) = New SqlParameter("@StandardQuoteTemplateId", SqlDbType.BigInt)
      params(11).Direction = ParameterDirection.Input
      If StandardQuoteTemplateId > 0 Then
        params(11).Value = StandardQuoteTemplateId
      Else
        params(11).Value = DBNull.Value
      End If

      params(12) = New SqlParameter("@CraneQuoteTemplateId", SqlDbType.BigInt)
      params(12).Direction = ParameterDirection.Input
      If CraneQuoteTemplateId > 0 Then
        params(12).Value = CraneQuoteTemplateId
      Else
        params(12).Value = DBNull.Value
      End If

      params(13) = New SqlParameter("@TruckQuoteTemplateId", SqlDbType.BigInt)
      params(13).Direction = ParameterDirection.Input
      If TruckQuoteTemplateId > 0 Then
        params(13).Value = TruckQuoteTemplateId
      Else
        params(13).Value = DBNull.Value
      End If

      params(14) = New SqlParameter("@InvoiceTemplateId", SqlDbType.BigInt)
      params(14).Direction = ParameterDirection.Input
      If InvoiceTemplateId > 0 Then
        params(14).Value = InvoiceTemplateId
      Else
        params(14).Value = DBNull.Value
      End If


      Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_CustomerType", params)
      ' The id is read from the first returned row, so an empty result would make Rows(0) throw.
      Id = ds.Tables(0).Rows(0).Item("id")
    End Sub
    Public Shared Function Delete(Id As Long) As Boolean
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id

      params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(1).Direction = ParameterDirection.Input
      ' Mode delete has spCustomerType remove the row with @Id. True is returned whenever the call
      ' finishes without an exception.
      params(1).Value = "delete"


      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerType", params)
      Return True
    End Function

#End Region

  End Class
End Namespace
