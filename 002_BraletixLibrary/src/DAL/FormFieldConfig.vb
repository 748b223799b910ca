' Reads and stores per-form field settings through the single stored procedure spFormFielConfig.
' Each setting has a display name and mandatory and show flags, and the @mode value picks the
' action: show, save, checkConfig or checkbyformcode. Every method opens its own call on
' ConnectionString and keeps no state. The check methods guard against an empty result and return
' Nothing, while getConfig assumes a first table comes back.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class FormFieldConfig
#Region "get"
    Public Shared Function getConfig(formCode As String) As DataTable
        Dim sqlParams(1) As SqlParameter

        ' VarChar parameters here are given no size, so the size is taken from the assigned value.
        sqlParams(0) = New SqlParameter("@formCode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = formCode

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "show"

        ' Unlike the check methods, this reads Tables(0) without a guard, so a call that returns
        ' no result set throws.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spFormFielConfig", sqlParams)

        Return ds.Tables(0)
    End Function
#End Region

#Region "save"
    Public Shared Sub save(formCode As String, Code As String, Name As String, isMandatory As Boolean, isShow As Boolean)
        Dim sqlParams(5) As SqlParameter

        sqlParams(0) = New SqlParameter("@formCode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = formCode

        sqlParams(1) = New SqlParameter("@Code", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Code

        ' Name is sent as NVarChar while the codes are VarChar, so non-ASCII characters in a
        ' field's display name are kept.
        sqlParams(2) = New SqlParameter("@Name", SqlDbType.NVarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Name

        ' Boolean flags map straight to Bit, with True as 1 and False as 0.
        sqlParams(3) = New SqlParameter("@isMandatory", SqlDbType.Bit)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = isMandatory

        sqlParams(4) = New SqlParameter("@isShow", SqlDbType.Bit)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = isShow

        sqlParams(5) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = "save"


        ' Mode save writes the setting and nothing is read back, so the caller gets no
        ' confirmation beyond the absence of an exception.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spFormFielConfig", sqlParams)
    End Sub
#End Region
#Region "Check"
    Public Shared Function checkConfig(formCode As String, Code As String, Name As String) As DataRow
        Dim sqlParams(3) As SqlParameter
        sqlParams(0) = New SqlParameter("@formCode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = formCode

        sqlParams(1) = New SqlParameter("@Code", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Code

        sqlParams(2) = New SqlParameter("@Name", SqlDbType.NVarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Name

        sqlParams(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = "checkConfig"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spFormFielConfig", sqlParams)
        ' Returns the first matching row, or Nothing when the procedure yields no table or no
        ' rows, so callers can test for an existing configuration with IsNot Nothing.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function
    Public Shared Function checkConfig(formCode As String) As DataTable
        Dim sqlParams(1) As SqlParameter
        sqlParams(0) = New SqlParameter("@formCode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = formCode

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "checkbyformcode"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spFormFielConfig", sqlParams)
        ' Returns the whole table for the form, which may hold zero rows; Nothing comes back only
        ' if no table is returned.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function
#End Region
End Class

End Namespace
