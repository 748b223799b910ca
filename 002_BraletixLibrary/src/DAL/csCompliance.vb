' Reads and writes compliance reminder settings for four categories (customer, supplier, operator
' and asset), stored as columns of SystemSetting, plus XML and template content kept in
' SystemSettingExt. The save methods send parameterised UPDATE statements with no WHERE clause, so
' each one writes the same values into every row of its table. getComplianceSetting reads back
' only the first row of SystemSetting. Its mode strings match the saveComplience_* methods, and
' ComplianceSetting carries one category's three values back to the caller.
Namespace DAL
''' <summary>
''' Holds one category's reminder period, alert email and SMS template as strings;
''' getComplianceSetting fills each with "" when the stored value is NULL or no row exists.
''' </summary>
Public Class ComplianceSetting
    Public Property Period As String
    Public Property AlertEmail As String
    Public Property SMSTemplate As String
End Class

Public Class Compliance

    ''' <summary>
    ''' Saves the values that getComplianceSetting("asset") reads back; the columns use the
    ''' Equipment prefix, not Asset.
    ''' </summary>
    Public Shared Sub saveComplience_Assets(Period As String, AlertEmail As String, SMSTemplate As String)
        Dim sb As New Text.StringBuilder
        Dim sqlpar(2) As SqlClient.SqlParameter

        sqlpar(0) = New SqlClient.SqlParameter("@EquipmentReminder_Period", SqlDbType.NVarChar)
        sqlpar(0).Direction = ParameterDirection.Input
        sqlpar(0).Value = Period

        sqlpar(1) = New SqlClient.SqlParameter("@EquipmentReminder_AlertEmail", SqlDbType.NVarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = AlertEmail

        sqlpar(2) = New SqlClient.SqlParameter("@Equipment_ExpirySMSTemplate", SqlDbType.NVarChar)
        sqlpar(2).Direction = ParameterDirection.Input
        sqlpar(2).Value = SMSTemplate

        ' The statement is built in pieces with leading commas and trailing spaces so the joined
        ' text stays valid SQL; no WHERE clause follows, so every SystemSetting row is updated.
        sb.Append("update SystemSetting set EquipmentReminder_Period=@EquipmentReminder_Period ")
        sb.Append(",EquipmentReminder_AlertEmail=@EquipmentReminder_AlertEmail ")
        sb.Append(",Equipment_ExpirySMSTemplate=@Equipment_ExpirySMSTemplate ")

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, sb.ToString(), sqlpar)
    End Sub

    ''' <summary>
    ''' Saves the values that getComplianceSetting("supplier") reads back, into the
    ''' SupplierReminder_Period, SupplierReminder_AlertEmail and Supplier_ExpirySMSTemplate columns.
    ''' </summary>
    Public Shared Sub saveComplience_Supplier(Period As String, AlertEmail As String, ExpirySMSTemplate As String)
        Dim sb As New Text.StringBuilder
        Dim sqlpar(2) As SqlClient.SqlParameter

        sqlpar(0) = New SqlClient.SqlParameter("@SupplierReminder_Period", SqlDbType.NVarChar)
        sqlpar(0).Direction = ParameterDirection.Input
        sqlpar(0).Value = Period

        sqlpar(1) = New SqlClient.SqlParameter("@SupplierReminder_AlertEmail", SqlDbType.NVarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = AlertEmail

        sqlpar(2) = New SqlClient.SqlParameter("@Supplier_ExpirySMSTemplate", SqlDbType.NVarChar)
        sqlpar(2).Direction = ParameterDirection.Input
        sqlpar(2).Value = ExpirySMSTemplate

        sb.Append("update SystemSetting set SupplierReminder_Period=@SupplierReminder_Period ")
        sb.Append(",SupplierReminder_AlertEmail=@SupplierReminder_AlertEmail ")
        sb.Append(",Supplier_ExpirySMSTemplate=@Supplier_ExpirySMSTemplate ")


        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, sb.ToString(), sqlpar)
    End Sub

    ''' <summary>
    ''' Unlike the other three categories, operator settings use unprefixed column names
    ''' (OperatorReminderPeriod, ExpirySMSTemplate, AlertEmail). The arguments here come in the
    ''' order period, template, email rather than period, email, template, so callers must pass them
    ''' in that order.
    ''' </summary>
    Public Shared Sub saveComplience_Operator(OperatorReminderPeriod As String, ExpirySMSTemplate As String, AlertEmail As String)
        Dim sb As New Text.StringBuilder
        Dim sqlpar(8) As SqlClient.SqlParameter

        sqlpar(0) = New SqlClient.SqlParameter("@OperatorReminderPeriod", SqlDbType.NVarChar)
        sqlpar(0).Direction = ParameterDirection.Input
        sqlpar(0).Value = OperatorReminderPeriod

        sqlpar(1) = New SqlClient.SqlParameter("@ExpirySMSTemplate", SqlDbType.NVarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = ExpirySMSTemplate

        sqlpar(2) = New SqlClient.SqlParameter("@AlertEmail", SqlDbType.NVarChar)
        sqlpar(2).Direction = ParameterDirection.Input
        sqlpar(2).Value = AlertEmail

        sb.Append("update SystemSetting set  OperatorReminderPeriod=@OperatorReminderPeriod ")
        sb.Append(",ExpirySMSTemplate=@ExpirySMSTemplate ")
        sb.Append(",AlertEmail=@AlertEmail ")


        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, sb.ToString(), sqlpar)
    End Sub

    ''' <summary>
    ''' Saves the values that getComplianceSetting("customer") reads back; arguments go in the order
    ''' period, email, template.
    ''' </summary>
    Public Shared Sub saveComplience_Customer(Period As String, AlertEmail As String, ExpirySMSTemplate As String)
        Dim sb As New Text.StringBuilder
        Dim sqlpar(2) As SqlClient.SqlParameter

        sqlpar(0) = New SqlClient.SqlParameter("@CustomerReminder_Period", SqlDbType.NVarChar)
        sqlpar(0).Direction = ParameterDirection.Input
        sqlpar(0).Value = Period

        sqlpar(1) = New SqlClient.SqlParameter("@CustomerReminder_AlertEmail", SqlDbType.NVarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = AlertEmail

        sqlpar(2) = New SqlClient.SqlParameter("@Customer_ExpirySMSTemplate", SqlDbType.NVarChar)
        sqlpar(2).Direction = ParameterDirection.Input
        sqlpar(2).Value = ExpirySMSTemplate

        sb.Append("update SystemSetting set CustomerReminder_Period=@CustomerReminder_Period ")
        sb.Append(",CustomerReminder_AlertEmail=@CustomerReminder_AlertEmail ")
        sb.Append(",Customer_ExpirySMSTemplate=@Customer_ExpirySMSTemplate ")


        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, sb.ToString(), sqlpar)
    End Sub

    ''' <summary>
    ''' Stores the whole compliance XML string, as given and without parsing, in one column of every
    ''' SystemSettingExt row.
    ''' </summary>
    Public Shared Sub saveComplianceXML(ComplianceXML As String)
        Dim sb As New Text.StringBuilder
        Dim sqlpar(8) As SqlClient.SqlParameter

        sqlpar(0) = New SqlClient.SqlParameter("@ComplianceXML", SqlDbType.NVarChar)
        sqlpar(0).Direction = ParameterDirection.Input
        sqlpar(0).Value = ComplianceXML

        sb.Append("update SystemSettingExt set ComplianceXML=@ComplianceXML ")

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, sb.ToString(), sqlpar)
    End Sub

    ''' <summary>
    ''' Picks one fixed SELECT per mode and aliases that category's three columns to period, email
    ''' and template, so all four modes share the row-reading code below.
    ''' </summary>
    Public Shared Function getComplianceSetting(mode As String) As ComplianceSetting
        Dim st As New ComplianceSetting
        ' These defaults make sure the caller gets empty strings, never Nothing, when the table is
        ' empty or a column is NULL.
        st.Period = ""
        st.AlertEmail = ""
        st.SMSTemplate = ""

        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        If mode = "customer" Then
            ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select CustomerReminder_Period as period, CustomerReminder_AlertEmail as email, " & _
                                  "Customer_ExpirySMSTemplate as template from SystemSetting")
        ElseIf mode = "supplier" Then
            ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select SupplierReminder_Period as period, SupplierReminder_AlertEmail as email, " & _
                                                      "Supplier_ExpirySMSTemplate as template from SystemSetting")
        ElseIf mode = "operator" Then
            ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select OperatorReminderPeriod as period, AlertEmail as email, " & _
                                                                  "ExpirySMSTemplate as template from SystemSetting")
        ElseIf mode = "asset" Then
            ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select EquipmentReminder_Period as period, EquipmentReminder_AlertEmail as email, " & _
                                          "Equipment_ExpirySMSTemplate as template from SystemSetting")
        Else
            ' Any other mode string throws before a query runs, so ds is never used while it is
            ' still Nothing.
            Throw New Exception("Invalid mode of Compliance Setting")
        End If

        ' With no SystemSetting row the defaults above are returned; with several rows only the
        ' first is read.
        If ds.Tables(0).Rows.Count > 0 Then

            dr = ds.Tables(0).Rows(0)


            ' DataRow lookup by column name ignores case when the names are unique, so "Period"
            ' finds the "period" alias. ToString returns the stored value as text, so a stored 30
            ' comes back as "30".
            If Not DBNull.Value.Equals(dr("Period")) Then st.Period = dr("Period").ToString()
            If Not DBNull.Value.Equals(dr("email")) Then st.AlertEmail = dr("email").ToString()
            If Not DBNull.Value.Equals(dr("template")) Then st.SMSTemplate = dr("template").ToString()

        End If

        Return st

    End Function

    ''' <summary>
    ''' Writes the operator template name and its binary content together to every SystemSettingExt
    ''' row; passing Nothing for the content stores NULL while the name is still written.
    ''' </summary>
    Public Shared Sub SaveOPComplianceTemplate(ComplianceOPContent As Byte(), ComplianceOPTemplate As String)
        Dim sqlpar(1) As SqlClient.SqlParameter
        sqlpar(0) = New SqlClient.SqlParameter("@ComplianceOPContent", SqlDbType.VarBinary)
        sqlpar(0).Direction = ParameterDirection.Input


        ' A Nothing byte array is mapped to DBNull, so the column is set to NULL rather than the
        ' parameter being left without a value.
        If ComplianceOPContent Is Nothing Then
            sqlpar(0).Value = DBNull.Value
        Else
            sqlpar(0).Value = ComplianceOPContent
        End If

        ' The template name is sent as VarChar and the content as VarBinary.
        sqlpar(1) = New SqlClient.SqlParameter("@ComplianceOPTemplate", SqlDbType.VarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = ComplianceOPTemplate

        Dim stSQL As String = "Update SystemSettingExt set ComplianceOPTemplate=@ComplianceOPTemplate, ComplianceOPContent=@ComplianceOPContent"

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, stSQL, sqlpar)
    End Sub

    ''' <summary>
    ''' Follows the same pattern as SaveOPComplianceTemplate, for the supplier columns
    ''' ComplianceSupTemplate and ComplianceSupContent.
    ''' </summary>
    Public Shared Sub SaveSupComplianceTemplate(ComplianceSupContent As Byte(), ComplianceSupTemplate As String)
        Dim sqlpar(1) As SqlClient.SqlParameter
        sqlpar(0) = New SqlClient.SqlParameter("@ComplianceSupContent", SqlDbType.VarBinary)
        sqlpar(0).Direction = ParameterDirection.Input


        If ComplianceSupContent Is Nothing Then
            sqlpar(0).Value = DBNull.Value
        Else
            sqlpar(0).Value = ComplianceSupContent
        End If

        sqlpar(1) = New SqlClient.SqlParameter("@ComplianceSupTemplate", SqlDbType.VarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = ComplianceSupTemplate

        Dim stSQL As String = "Update SystemSettingExt set ComplianceSupTemplate=@ComplianceSupTemplate, ComplianceSupContent=@ComplianceSupContent"

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, stSQL, sqlpar)
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the asset columns; both columns are overwritten on each call,
    ''' so saving a new name with Nothing content also clears the stored content.
    ''' </summary>
    Public Shared Sub SaveAssetComplianceTemplate(ComplianceAssetContent As Byte(), ComplianceAssetTemplate As String)
        Dim sqlpar(1) As SqlClient.SqlParameter
        sqlpar(0) = New SqlClient.SqlParameter("@ComplianceAssetContent", SqlDbType.VarBinary)
        sqlpar(0).Direction = ParameterDirection.Input


        If ComplianceAssetContent Is Nothing Then
            sqlpar(0).Value = DBNull.Value
        Else
            sqlpar(0).Value = ComplianceAssetContent
        End If

        sqlpar(1) = New SqlClient.SqlParameter("@ComplianceAssetTemplate", SqlDbType.VarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = ComplianceAssetTemplate

        Dim stSQL As String = "Update SystemSettingExt set ComplianceAssetTemplate=@ComplianceAssetTemplate, ComplianceAssetContent=@ComplianceAssetContent"

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, stSQL, sqlpar)
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the customer columns; both are set in one UPDATE, so the name
    ''' and the content are always written together.
    ''' </summary>
    Public Shared Sub SaveCustomerComplianceTemplate(ComplianceCustomerContent As Byte(), ComplianceCustomerTemplate As String)
        Dim sqlpar(1) As SqlClient.SqlParameter
        sqlpar(0) = New SqlClient.SqlParameter("@ComplianceCustomerContent", SqlDbType.VarBinary)
        sqlpar(0).Direction = ParameterDirection.Input


        If ComplianceCustomerContent Is Nothing Then
            sqlpar(0).Value = DBNull.Value
        Else
            sqlpar(0).Value = ComplianceCustomerContent
        End If

        sqlpar(1) = New SqlClient.SqlParameter("@ComplianceCustomerTemplate", SqlDbType.VarChar)
        sqlpar(1).Direction = ParameterDirection.Input
        sqlpar(1).Value = ComplianceCustomerTemplate

        Dim stSQL As String = "Update SystemSettingExt set ComplianceCustomerTemplate=@ComplianceCustomerTemplate, ComplianceCustomerContent=@ComplianceCustomerContent"

        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, stSQL, sqlpar)
    End Sub
End Class
End Namespace
