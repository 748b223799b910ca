Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Web

Namespace DAL
Public Class WorkspaceVerification

#Region "CLIENT SIDE"
    ''' <summary>
    ''' The ids go as a single VarChar value, and the procedure decides how to split and read them.
    ''' Only the first result set is returned.
    ''' </summary>
    Public Shared Function getMachinesByIDS(machineIds As String) As DataTable
        ' Dim param(1) gives an upper bound of 1, so the array has two slots, and both are filled
        ' below.
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        ' This text selects the procedure branch, so it must match a mode the procedure handles.
        param(0).Value = "machines"

        param(1) = New SqlClient.SqlParameter("@machineIds", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        ' The string is forwarded unchanged. No trimming or splitting happens here, so an empty
        ' list is passed on as an empty VarChar.
        param(1).Value = machineIds

        ' If the procedure returns no result set, Tables(0) throws instead of giving an empty
        ' table.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0)
    End Function

    ''' <summary>
    ''' Takes no filter, so every row the "supplier" branch returns comes back.
    ''' </summary>
    Public Shared Function getSuppliers() As DataTable
        ' Dim param(0) holds exactly one parameter, the mode.
        Dim param(0) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "supplier"


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when the "check" branch returns at least one row, whatever that row holds. An
    ''' empty result means no match.
    ''' </summary>
    Public Shared Function checkIfAssetExist(assetid As String, machineId As Long, SupplierId As Long) As Boolean
        ' Four slots, 0 to 3, one for the mode and three for the match keys.
        Dim param(3) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "check"

        param(1) = New SqlClient.SqlParameter("@assetId", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = assetid

        ' BigInt matches the Long arguments, so ids of any Long value pass without narrowing.
        param(2) = New SqlClient.SqlParameter("@MachineID", SqlDbType.BigInt)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = machineId

        param(3) = New SqlClient.SqlParameter("@SupplierID", SqlDbType.BigInt)
        param(3).Direction = ParameterDirection.Input
        param(3).Value = SupplierId


        ' Only the row count is used, so one row or fifty both give True.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Builds the "SaveAsset" call from one verification row. The row must have every column read
    ''' here, even when the value is null, or the indexer throws before anything is sent.
    ''' </summary>
    Public Shared Function approveAsset(row As DataRow, userid As Integer) As DataRow
        ' Dim param(21) makes 22 slots. Slot 21 is filled before slots 17 to 20 further down, and
        ' every index from 0 to 21 is set before the call.
        Dim param(21) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "SaveAsset"

        param(1) = New SqlClient.SqlParameter("@SupplierId", SqlDbType.BigInt)
        param(1).Direction = ParameterDirection.Input
        ' SupplierId, MachineId, AssetID and Year have no null branch. A DBNull in the row is
        ' passed on as SQL null, not replaced with a default.
        param(1).Value = row("SupplierId")

        param(2) = New SqlClient.SqlParameter("@MachineId", SqlDbType.BigInt)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = row("MachineId")

        param(3) = New SqlClient.SqlParameter("@MakeId", SqlDbType.BigInt)
        param(3).Direction = ParameterDirection.Input
        ' A missing make is sent as -1, but a missing model is sent as null, so the procedure
        ' receives these two cases in different forms.
        If DBNull.Value.Equals(row("MakeId")) Then
            param(3).Value = -1
        Else
            param(3).Value = row("MakeId")
        End If

        param(4) = New SqlClient.SqlParameter("@ModelId", SqlDbType.BigInt)
        param(4).Direction = ParameterDirection.Input
        ' Unlike MakeId just above, a null ModelId stays null.
        If DBNull.Value.Equals(row("ModelId")) Then
            param(4).Value = DBNull.Value
        Else
            param(4).Value = row("ModelId")
        End If

        param(5) = New SqlClient.SqlParameter("@AssetID", SqlDbType.VarChar)
        param(5).Direction = ParameterDirection.Input
        ' AssetID is sent without the empty-string default that Capacity and the other text fields
        ' below get.
        param(5).Value = row("AssetID")

        param(6) = New SqlClient.SqlParameter("@Year", SqlDbType.VarChar)
        param(6).Direction = ParameterDirection.Input
        param(6).Value = row("Year")

        param(7) = New SqlClient.SqlParameter("@Capacity", SqlDbType.VarChar)
        param(7).Direction = ParameterDirection.Input
        ' Missing text fields are sent as empty strings rather than null.
        If DBNull.Value.Equals(row("Capacity")) Then
            param(7).Value = ""
        Else
            param(7).Value = row("Capacity")
        End If

        param(8) = New SqlClient.SqlParameter("@Reading", SqlDbType.VarChar)
        param(8).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("Reading")) Then
            param(8).Value = ""
        Else
            param(8).Value = row("Reading")
        End If

        param(9) = New SqlClient.SqlParameter("@Rego", SqlDbType.VarChar)
        param(9).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("Rego")) Then
            param(9).Value = ""
        Else
            param(9).Value = row("Rego")
        End If

        param(10) = New SqlClient.SqlParameter("@Serial", SqlDbType.VarChar)
        param(10).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("Serial")) Then
            param(10).Value = ""
        Else
            param(10).Value = row("Serial")
        End If


        ' Description is the only text field in this method typed NVarChar, so it can carry
        ' Unicode characters that the VarChar fields may not keep.
        param(11) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
        param(11).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("Description")) Then
            param(11).Value = ""
        Else
            param(11).Value = row("Description")
        End If

        param(12) = New SqlClient.SqlParameter("@Operated", SqlDbType.Bit)
        param(12).Direction = ParameterDirection.Input
        ' Missing flags are sent as False.
        If DBNull.Value.Equals(row("Operated")) Then
            param(12).Value = False
        Else
            ' A non-null flag is passed as it is stored in the row, and the Bit parameter takes
            ' it.
            param(12).Value = row("Operated")
        End If

        param(13) = New SqlClient.SqlParameter("@NonOperated", SqlDbType.Bit)
        param(13).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("NonOperated")) Then
            param(13).Value = False
        Else
            param(13).Value = row("NonOperated")
        End If

        param(14) = New SqlClient.SqlParameter("@OutOfService", SqlDbType.Bit)
        param(14).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("OutOfService")) Then
            param(14).Value = False
        Else
            param(14).Value = row("OutOfService")
        End If

        param(15) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        param(15).Direction = ParameterDirection.Input
        ' The user id comes from the caller, not from the row, so the saving user can differ from
        ' whoever created the row.
        param(15).Value = userid

        param(16) = New SqlClient.SqlParameter("@RegoExpiry", SqlDbType.DateTime)
        param(16).Direction = ParameterDirection.Input
        ' Dates keep null rather than taking a default. RegoExpiry and COIDate are handled the
        ' same way.
        If DBNull.Value.Equals(row("RegoExpiry")) Then
            param(16).Value = DBNull.Value
        Else
            param(16).Value = row("RegoExpiry")
        End If


        param(21) = New SqlClient.SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        param(21).Direction = ParameterDirection.Input
        ' SupplierMachineID has no null check, so a DBNull here reaches the procedure as null.
        param(21).Value = row("SupplierMachineID")

        param(17) = New SqlClient.SqlParameter("@verifyID", SqlDbType.BigInt)
        param(17).Direction = ParameterDirection.Input
        ' The value comes from the SupplierMachineConfigVerifyID column, not from a column named
        ' verifyID.
        param(17).Value = row("SupplierMachineConfigVerifyID")

        param(18) = New SqlClient.SqlParameter("@DesignatedContactID", SqlDbType.BigInt)
        param(18).Direction = ParameterDirection.Input
        ' AndAlso stops the > 0 test from running on DBNull. A null, zero or negative contact id
        ' is sent as 0.
        If Not DBNull.Value.Equals(row("DesignatedContactID")) AndAlso row("DesignatedContactID") > 0 Then
            param(18).Value = row("DesignatedContactID")
        Else
            param(18).Value = 0
        End If

        param(19) = New SqlClient.SqlParameter("@COIDate", SqlDbType.DateTime)
        param(19).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("COIDate")) Then
            param(19).Value = DBNull.Value
        Else
            param(19).Value = row("COIDate")
        End If

        param(20) = New SqlClient.SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
        param(20).Direction = ParameterDirection.Input
        ' Attachments is sent exactly as stored. It gets no empty-string default, so a DBNull
        ' reaches the procedure as null.
        param(20).Value = row("Attachments")
        ' Only the first row of the first table is returned. If the result is empty, Rows(0)
        ' throws.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0).Rows(0)
    End Function

    ''' <summary>
    ''' Builds the "SaveOperator" call. Email, phone and machine ids are read from ContactEmail,
    ''' ContactNumber and machineids, so the row must use those column names.
    ''' </summary>
    Public Shared Function approveOperator(row As DataRow, userid As Integer) As DataRow
        ' Fifteen slots, 0 to 14, and all of them are filled in order.
        Dim param(14) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "SaveOperator"

        param(1) = New SqlClient.SqlParameter("@SupplierId", SqlDbType.BigInt)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = row("SupplierId")

        param(2) = New SqlClient.SqlParameter("@machineIds", SqlDbType.VarChar)
        param(2).Direction = ParameterDirection.Input
        ' Uses the same @machineIds parameter name as getMachinesByIDS, but here the value is
        ' taken from the row's machineids column.
        param(2).Value = row("machineids")

        param(3) = New SqlClient.SqlParameter("@FirstName", SqlDbType.NVarChar)
        param(3).Direction = ParameterDirection.Input
        ' FirstName and LastName are sent without null handling. Any DBNull is passed on as SQL
        ' null.
        param(3).Value = row("FirstName")

        param(4) = New SqlClient.SqlParameter("@LastName", SqlDbType.NVarChar)
        param(4).Direction = ParameterDirection.Input
        param(4).Value = row("LastName")

        param(5) = New SqlClient.SqlParameter("@SupplierTypeID", SqlDbType.Int)
        param(5).Direction = ParameterDirection.Input
        ' A missing supplier type is sent as 0.
        If Not DBNull.Value.Equals(row("SupplierTypeID")) Then
            ' Any non-null value is passed on unchanged, including 0 or a negative number. Only a
            ' DBNull is replaced.
            param(5).Value = row("SupplierTypeID")
        Else
            param(5).Value = 0
        End If

        param(6) = New SqlClient.SqlParameter("@Suburb", SqlDbType.VarChar)
        param(6).Direction = ParameterDirection.Input
        ' Suburb and HighRiskNumber get no empty-string default, unlike the text fields in
        ' approveAsset, so the two save branches receive missing text in different forms.
        param(6).Value = row("Suburb")

        param(7) = New SqlClient.SqlParameter("@HighRiskNumber", SqlDbType.VarChar)
        param(7).Direction = ParameterDirection.Input
        param(7).Value = row("HighRiskNumber")

        param(8) = New SqlClient.SqlParameter("@Email", SqlDbType.VarChar)
        param(8).Direction = ParameterDirection.Input
        param(8).Value = row("ContactEmail")

        param(9) = New SqlClient.SqlParameter("@IndStartDate", SqlDbType.DateTime)
        param(9).Direction = ParameterDirection.Input
        ' Missing start dates are sent as null, not as a default date.
        If DBNull.Value.Equals(row("IndStartDate")) Then
            param(9).Value = DBNull.Value
        Else
            param(9).Value = row("IndStartDate")
        End If

        param(10) = New SqlClient.SqlParameter("@ConStartDate", SqlDbType.DateTime)
        param(10).Direction = ParameterDirection.Input
        If DBNull.Value.Equals(row("ConStartDate")) Then
            param(10).Value = DBNull.Value
        Else
            param(10).Value = row("ConStartDate")
        End If

        param(11) = New SqlClient.SqlParameter("@DriverLicense", SqlDbType.NVarChar)
        param(11).Direction = ParameterDirection.Input
        ' DriverLicense is typed NVarChar, while the email and phone fields are VarChar.
        param(11).Value = row("DriverLicense")

        param(12) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        param(12).Direction = ParameterDirection.Input
        param(12).Value = userid

        param(13) = New SqlClient.SqlParameter("@verifyID", SqlDbType.BigInt)
        param(13).Direction = ParameterDirection.Input
        ' Works like approveAsset, where @verifyID is filled from a differently named column. Here
        ' it is SupplierOperatorConfigVerifyID.
        param(13).Value = row("SupplierOperatorConfigVerifyID")

        param(14) = New SqlClient.SqlParameter("@Phone", SqlDbType.VarChar)
        param(14).Direction = ParameterDirection.Input
        ' The phone is read from ContactNumber and the email from ContactEmail, not from columns
        ' named after the parameters.
        param(14).Value = row("ContactNumber")

        
        ' Only the first row is returned, and an empty result throws here.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0).Rows(0)
    End Function

#End Region

    ''' <summary>
    ''' The caller supplies the mode, so this method can run any branch that takes these three
    ''' parameters. filterMode and supplierId are always sent, even for a branch that ignores them.
    ''' </summary>
    Public Shared Function showData(mode As String, filterMode As Integer, SupplierId As Long) As DataTable

        Dim param(2) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        ' No check is made on mode. A mode the procedure does not handle produces whatever that
        ' procedure returns for it.
        param(0).Value = mode
        param(1) = New SqlClient.SqlParameter("@filterMode", SqlDbType.Int)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = filterMode
        param(2) = New SqlClient.SqlParameter("@supplierId", SqlDbType.BigInt)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = SupplierId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first result set of the "summary" branch for one supplier.
    ''' </summary>
    Public Shared Function summary(SupplierId As Long) As DataTable
        ' Two slots, the mode and the supplier id.
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "summary"
        param(1) = New SqlClient.SqlParameter("@supplierId", SqlDbType.BigInt)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = SupplierId

        ' Only the first table is returned, and any further result sets from the summary branch
        ' are dropped.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkspaceVerification", param).Tables(0)
    End Function
End Class
End Namespace
