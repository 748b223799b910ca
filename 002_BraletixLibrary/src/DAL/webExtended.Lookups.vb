' Wraps SQL Server stored procedures, plus one inline query, behind shared functions that run each
' command through the Application Blocks SqlHelper against the class-wide ConnectionString. Each
' method builds a fixed-size SqlParameter array, runs one command and hands back a Boolean, an
' Integer or a DataSet. Failures are handled in three ways: the update methods log the error and
' return False, many GET methods log it and return Nothing or 0, and the rest rethrow to the
' caller. Many GET methods also return Nothing when the first result table is empty. No state is
' shared apart from the connection string, and the calls need no particular order.
Imports System.Data.SqlClient
Imports System.Data
Imports System.IO.Compression
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic
Imports Braletix.Library.Security
Imports Braletix.Library.Errors
Imports Braletix.Library.Utils
Imports Braletix.Library.WAM

Namespace DAL
Partial Public Class webExtended

#Region "update"

    ''' <summary>
    ''' Sends the three values to web_UpdateSupplierOperator and reports only whether the call
    ''' threw. The JSON parameter has no size, so ADO.NET sets its length from the string it is
    ''' given.
    ''' </summary>
    Public Shared Function UpdateSupplierOperator(SupplierContactID As Integer, UserID As Integer, OperatorConfigJSON As String) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@UserID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID

        params(2) = New SqlParameter("@OperatorConfigJSON", SqlDbType.NVarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = OperatorConfigJSON

        Try
            ' True means the procedure completed without an exception. The rows-affected count
            ' from ExecuteNonQuery is discarded, so a call that changes no row still returns True.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "web_UpdateSupplierOperator", params)
            Return True
        Catch ex As Exception
            ' The exception is written to the error log with its stack trace and not rethrown, so
            ' the caller sees only the False below.
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs web_RemovePendingSupplierAsset for one supplier machine. It uses the same pattern as
    ''' the update above: True when no exception occurs, and False after logging when one does.
    ''' </summary>
    Public Shared Function RemovePendingSupplierAsset(ByVal SupplierMachineID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "web_RemovePendingSupplierAsset", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs web_RemovePendingSupplierOperator for one pending verify record. An exception is logged
    ''' and turned into False instead of reaching the caller.
    ''' </summary>
    Public Shared Function RemovePendingSupplierOperator(ByVal SupplierOperatorConfigVerifyID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierOperatorConfigVerifyID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierOperatorConfigVerifyID

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "web_RemovePendingSupplierOperator", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return False
    End Function

#End Region

#Region "GET"

    ''' <summary>
    ''' Despite its name, the identifier is a string. It is typed NVarChar(25), so a longer value is
    ''' cut to 25 characters before it reaches the procedure.
    ''' </summary>
    Public Shared Function GetAssetByQRCode(ByVal AssetID As String) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@AssetID", SqlDbType.NVarChar, 25)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AssetID
        Try
            ' Unlike the GET methods further down, the DataSet is returned even when it has no
            ' rows. Nothing comes back only when an exception was logged.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetAssetByQRCode", params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Passes machine, customer and booking IDs to one procedure and returns its DataSet unchanged.
    ''' Any exception is logged and gives Nothing.
    ''' </summary>
    Public Shared Function SelectAllMachineByMachineIDWithNameAndCost(MachineID As Integer, CustomerID As Integer, BookingID As Integer) As DataSet
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineID

        params(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID

        params(2) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingID

        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                        CommandType.StoredProcedure, _
                                        "web_SelectAll_ByMachineIDWithNameAndCost", _
                                        params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    Public Shared Function SelectAllAttachmentsForWeb(ByVal MachineID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineID
        Dim ds As DataSet
        Try
            ' The DataSet is held in a local variable so that it can be checked for an empty
            ' result before it is returned.
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetAttachmentsByMachineID", _
                                          params)
            ' OrElse short-circuits, so Tables(0) is read only when at least one table exists.
            ' Only the first table decides emptiness, and any later tables are ignored by this
            ' test.
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                ' An empty result is reported as Nothing, the same value a logged exception
                ' produces, so callers cannot tell "no attachments" from a failure.
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ' Clearing ds and returning it is the same as returning Nothing.
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Looks up an asset configuration by config ID and verify ID. A missing first table or zero
    ''' rows becomes Nothing, as in the attachment lookup.
    ''' </summary>
    Public Shared Function GetAssetConfiguration(ByVal SupplierMachineConfigID As Integer, ByVal VerifyID As Integer) As DataSet
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineConfigID

        params(1) = New SqlParameter("@VerifyID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = VerifyID

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_AssetConfiguration", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Operator counterpart of GetAssetConfiguration, keyed by supplier contact and verify ID.
    ''' Empty results and logged exceptions both return Nothing.
    ''' </summary>
    Public Shared Function GetOperatorConfiguration(ByVal SupplierContactID As Integer, ByVal VerifyID As Integer) As DataSet
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@VerifyID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = VerifyID

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_OperatorConfiguration", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Returns the operator profile for a supplier contact, or Nothing when no row comes back or
    ''' the call fails.
    ''' </summary>
    Public Shared Function SelectOperatorProfile(ByVal SupplierContactID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetOperatorProfile", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Reduces the procedure's result to a single count taken from the first column of the first
    ''' row. For example, if that cell holds 3, the method returns 3.
    ''' </summary>
    Public Shared Function SelectOperatorComplianceItemsExpired(ByVal SupplierContactID As Integer) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetComplianceItemExpiryCountBySupplierContactID", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                ' With no rows the count is taken as 0 rather than Nothing, so callers can use the
                ' result directly as a number.
                Return 0
            End If
            ' CInt throws if the cell holds DBNull or a non-numeric value. That exception is
            ' caught below and also yields 0.
            Return CInt(ds.Tables(0).Rows(0)(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            ' A failure returns 0, the same value as "nothing expired", so a logged error looks
            ' like a clean result to the caller.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters, so it uses the SqlHelper overload without a parameter array. An empty
    ''' list still comes back as Nothing.
    ''' </summary>
    Public Shared Function SelectPortfolioTypes() As DataSet
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetPortfolioTypes")
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' The Integer ID is bound to a BigInt parameter. Every Int32 value fits in BigInt, so no value
    ''' is lost.
    ''' </summary>
    Public Shared Function SelectOperatorComplianceAttachments(ByVal OperatorPortfolioID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = OperatorPortfolioID

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetOperatorPortfolioAttachmentsByID", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Fetches a single compliance item with the same BigInt binding and the same rule of Nothing
    ''' for empty results.
    ''' </summary>
    Public Shared Function SelectOperatorComplianceItem(ByVal OperatorPortfolioID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = OperatorPortfolioID
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetOperatorPortfolioItemByID", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Lists every operator compliance item for a supplier contact, returning Nothing when there
    ''' are none or when the call fails.
    ''' </summary>
    Public Shared Function SelectAllOperatorComplianceItems(SupplierContactID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID
        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetComplianceItemsBySupplierContactID", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Asset-side counterpart of the operator compliance list. It uses the same parameter and the
    ''' same empty-as-Nothing rule.
    ''' </summary>
    Public Shared Function SelectAllAssetComplianceItems(SupplierContactID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, _
                                          CommandType.StoredProcedure, _
                                          "web_GetAssetComplianceItemsBySupplierContactID", _
                                          params)
            If ds Is Nothing OrElse _
                ds.Tables.Count < 1 OrElse _
                ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ds = Nothing
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' From here on, most methods rethrow instead of logging. An exception reaches the caller, and
    ''' an empty DataSet is returned as it is, not as Nothing.
    ''' </summary>
    Public Shared Function SelectAllAssetTypesForWeb() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_GetMachineForWeb")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function SelectAllTolls() As DataSet
        Try
            ' This is an inline SQL text query, not a stored procedure. The toll list comes back
            ' sorted by DisplayOrder, lowest first.
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.Text, _
                                            "SELECT  [TollID],[TollName] FROM [webToll] ORDER BY DisplayOrder ASC")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes the contact ID to web_SiteAddress_SelectByContactID and returns the DataSet
    ''' unfiltered. Errors propagate to the caller.
    ''' </summary>
    Public Shared Function SelectSiteAddressByContactID(ContactID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ContactID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_SiteAddress_SelectByContactID", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' When the caller omits mode, the procedure receives 1. The value is bound as SmallInt, so it
    ''' must fit that type's range.
    ''' </summary>
    Public Shared Function SelectSiteAddress(Optional ByVal mode As Integer = 1) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.SmallInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mode
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_SiteAddress_SelectAll", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the activity codes for one site address. Any error propagates to the caller.
    ''' </summary>
    Public Shared Function SelectSiteActivityCodes(ByVal SiteAddressID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SiteAddressID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_SiteAddress_SelectActivityCodes", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the cost codes for one site address, built in the same way as the activity-code
    ''' lookup.
    ''' </summary>
    Public Shared Function SelectSiteCostCodes(ByVal SiteAddressID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SiteAddressID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_SiteAddress_SelectCostCodes", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Shared Function GetListofAllocateUsers() As DataSet
        Try
            ' Nothing is passed as the parameter array, so the procedure runs with no parameters.
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_GetListOfAllocateUsers", _
                                            Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetLeaveRequestTypes() As DataSet
        Try
            ' Takes no parameters and returns the leave request types as the procedure produces
            ' them. Errors propagate to the caller.
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_GetLeaveRequestTypes", _
                                            Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both coordinates arrive as strings and are parsed to Float before the database call. A parse
    ''' failure therefore happens before any database work is done.
    ''' </summary>
    Public Shared Function UpdateDocketGeoLocation(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@DocketID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketID
        params(1) = New SqlParameter("@GPSLat", SqlDbType.Float)
        params(1).Direction = ParameterDirection.Input
        ' Double.Parse uses the invariant culture, so a string such as "-33.86" is read with a
        ' period as the decimal separator whatever the thread culture. A null or non-numeric string
        ' throws here, before the Try block, and no docket is updated.
        params(1).Value = Double.Parse(GPSLat, System.Globalization.CultureInfo.InvariantCulture)
        params(2) = New SqlParameter("@GPSLong", SqlDbType.Float)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Double.Parse(GPSLong, System.Globalization.CultureInfo.InvariantCulture)
        Try
            ' The docket ID and both parsed coordinates go to web_Docket_UpdateGeoLocation in one
            ' call.
            SqlHelper.ExecuteNonQuery(ConnectionString, _
                           CommandType.StoredProcedure, _
                           "web_Docket_UpdateGeoLocation", _
                           params)
            ' The method never returns False. It either returns True here or throws, so callers
            ' need exception handling, not a Boolean check.
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function CheckOperatorLicence(SupplierContactID As Integer) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID
        params(1) = New SqlParameter("@Licenced", SqlDbType.Int)
        ' Output parameters are filled only after the command completes, so the check below must
        ' follow the execution.
        params(1).Direction = ParameterDirection.Output
        Try
            SqlHelper.ExecuteScalar(ConnectionString, _
                                    CommandType.StoredProcedure, _
                                    "web_CheckOperatorLicence", _
                                    params)
            ' Value is an Object, so this comparison is late-bound. For example, @Licenced = 2
            ' gives True, while 0 or a negative value falls through to False.
            If params(1).Value > 0 Then
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the allowances for one site address. Errors propagate to the caller.
    ''' </summary>
    Public Shared Function SelectSiteAllowances(ByVal SiteAddressID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SiteAddressID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_SiteAddress_SelectAllowances", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the compliance records for one supplier machine, or rethrows any error. An empty
    ''' DataSet is not turned into Nothing here.
    ''' </summary>
    Public Shared Function GetAssetComplianceByMachineID(SupplierMachineID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, _
                                            CommandType.StoredProcedure, _
                                            "web_GetAssetComplianceByMachineID", _
                                            params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
End Class
End Namespace
