' Provides shared database calls for estimations, quotes, buy-backs, variations and job creation,
' each a separate stored procedure or SQL text run through SqlHelper against
' Utils.ConnectionString. Every method builds its own SqlParameter array, runs one command and
' returns the first result table, the whole DataSet, a single value read from the first row, or a
' Boolean, so the methods share no state and need no calling order. Several procedures serve more
' than one method and choose their action from a mode string passed as a parameter:
' Estimation_QuoteRegister_SP takes USERS or CUSTOMERS, and Estimation_CreateJob takes
' GET_QUOTE_DATA, GET_QUOTE_BOOKING, GET_MATERIAL or CREATE_JOBS. Apart from GetWebDocketByID,
' which returns Nothing on failure, and CopyEstimationQuote, which has no handler, database errors
' are rethrown to the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

''' <summary>
''' Holds only Shared functions, so callers use it without creating an instance, and it keeps no
''' connection or cache between calls.
''' </summary>
Public Class EstimationRelatedProcs
    ''' <summary>
    ''' The Long id goes into a parameter typed Int, so it must fit in the 32-bit range for the
    ''' procedure call to succeed; the same holds for every id parameter below that is declared
    ''' SqlDbType.Int.
    ''' </summary>
    Public Shared Function getPrintQuoteMobileData(ByVal QuoteID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID
            Dim _dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPrintEstimationQuote", Params)
            ' The first result table is renamed from the adapter's default name to QuoteMobile, so
            ' any code that looks the table up by name finds it under QuoteMobile.
            _dataSet.Tables(0).TableName = "QuoteMobile"
            Return _dataSet.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns only the first table of the result, so any further result sets the procedure
    ''' produces are dropped; the same holds for every method below that ends in .Tables(0).
    ''' </summary>
    Public Shared Function Estimation_GetEstimationQuote(EstimationID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@EstimationID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = EstimationID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_GetEstimationQuote", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function Estimation_GetEstimationQuoteDetail(QuoteID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_GetEstimationQuoteDetail", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function Estimation_GetEstimationQuoteBuyBack(QuoteID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_GetEstimationQuoteBuyBack", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The mode string is passed through unchanged as a VarChar, so its accepted values and their
    ''' effects are decided by Estimation_BuildTypeList, not by this code.
    ''' </summary>
    Public Shared Function Estimation_BuildTypeList(Mode As String) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = Mode
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_BuildTypeList", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads a buy-back through a procedure whose name differs from this method's name, so a search
    ''' for the procedure name EstimationBuyBack_SelectDetail will not find this method by its own
    ''' name.
    ''' </summary>
    Public Shared Function Estimation_GetBuyBackDetail(BuyBackID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@BuyBackID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BuyBackID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationBuyBack_SelectDetail", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function EstimationVariation_SelectDetail(VariationID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@VariationID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = VariationID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationVariation_SelectDetail", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Calls Estimation_QuoteRegister_SP with the fixed mode USERS; getCustomerList calls the same
    ''' procedure with CUSTOMERS, so both lists depend on the procedure's handling of that mode
    ''' value.
    ''' </summary>
    Public Shared Function getActiveUsers() As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = "USERS"
            Dim _dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_QuoteRegister_SP", Params)
            Return _dataSet.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same procedure and parameter shape as getActiveUsers, differing only in the mode value, so a
    ''' change to the procedure's parameter list affects both methods.
    ''' </summary>
    Public Shared Function getCustomerList() As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = "CUSTOMERS"
            Dim _dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_QuoteRegister_SP", Params)
            Return _dataSet.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the whole DataSet rather than one table, and any exception is caught and turned into
    ''' Nothing, so callers must check for Nothing instead of relying on an exception.
    ''' </summary>
    Public Shared Function GetWebDocketByID(ByVal DocketID As Integer) As DataSet
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            ' The size argument of 0 is given for a fixed-length Int parameter, where the size
            ' does not limit the value.
            Params(0) = New System.Data.SqlClient.SqlParameter("@DocketID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DocketID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_QuoteRegister_SP", Params)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The four material-type readers that follow share one shape and differ only in the key name
    ''' and the procedure, returning the material types for an estimation, quote, buy-back or
    ''' variation.
    ''' </summary>
    Public Shared Function getEstimationMaterialTypes(estimationid As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@estimationid", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = estimationid
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_SelectMaterialType", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function getQuoteMaterialTypes(QuoteID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_SelectQuoteMaterialType", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function getBuyBackMaterialTypes(BuyBackID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@BuyBackID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BuyBackID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_SelectBuyBackMaterialType", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function getVariationMaterialTypes(VariationID As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@VariationID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = VariationID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_SelectVariationMaterialType", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the material rows for one estimation, not just their types, through
    ''' Estimation_SelectMaterials.
    ''' </summary>
    Public Shared Function getEstimationMaterial(estimationid As Long) As DataTable
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@estimationid", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = estimationid
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_SelectMaterials", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' ExecuteScalar runs the procedure and its result is discarded, so the True returned only
    ''' means no exception was raised; a call that removes zero rows still returns True.
    ''' </summary>
    Public Shared Function Estimation_DeleteAllEstimationMaterialByEstimationID(EstimationID As Long) As Boolean
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            ' This key is declared BigInt, unlike the Int used by the readers, so the full Long
            ' range is accepted here.
            Params(0) = New System.Data.SqlClient.SqlParameter("@EstimationID", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = EstimationID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_DeleteAllEstimationMaterialByEstimationID", Params)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function
    Public Shared Function Estimation_DeleteAllQuoteDetail(QuoteID As Long) As Boolean
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_DeleteAllQuoteDetail", Params)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function
    Public Shared Function Estimation_DeleteAllBuyBackDetail(BuyBackID As Long) As Boolean
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@BuyBackID", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = BuyBackID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "Delete from EstimationBuyBackDetail where BuyBackID=@BuyBackID", Params)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same pattern as Estimation_DeleteAllBuyBackDetail against EstimationVariationDetail; True
    ''' again only means the statement ran without error, whatever the number of rows removed.
    ''' </summary>
    Public Shared Function Estimation_DeleteAllVariationDetail(VariationID As Long) As Boolean
        Try
            Dim Params(0) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@VariationID", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = VariationID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "Delete from EstimationVariationDetail where VariationID=@VariationID", Params)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Each filter that is not given is sent as DBNull, so Estimation_Search receives a NULL for
    ''' that parameter; how NULL is treated as a filter is decided by the procedure.
    ''' </summary>
    Public Shared Function Search_EstimationRegister(fromDate As Object, todate As Object, EstimationNumber As Long, CreatedUser As Integer, MaterialIDList As String) As DataTable
        Try
            Dim Params(4) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@fromDate", SqlDbType.DateTime)
            Params(0).Direction = ParameterDirection.Input
            ' Dates are typed Object so callers can pass Nothing for "no date"; any other value
            ' goes through CDate, so a string that cannot be read as a date throws before the
            ' query runs.
            If Not fromDate Is Nothing Then
                Params(0).Value = CDate(fromDate)
            Else
                Params(0).Value = DBNull.Value
            End If

            Params(1) = New System.Data.SqlClient.SqlParameter("@todate", SqlDbType.DateTime)
            Params(1).Direction = ParameterDirection.Input
            If Not todate Is Nothing Then
                Params(1).Value = CDate(todate)
            Else
                Params(1).Value = DBNull.Value
            End If

            Params(2) = New System.Data.SqlClient.SqlParameter("@EstimationNumber", SqlDbType.BigInt)
            Params(2).Direction = ParameterDirection.Input
            ' An estimation number of zero or below means no filter: for example 0 or -5 send
            ' DBNull, while 1024 is sent as 1024.
            If EstimationNumber > 0 Then
                Params(2).Value = EstimationNumber
            Else
                Params(2).Value = DBNull.Value
            End If

            Params(3) = New System.Data.SqlClient.SqlParameter("@CreatedUser", SqlDbType.BigInt)
            Params(3).Direction = ParameterDirection.Input
            If CreatedUser > 0 Then
                Params(3).Value = CreatedUser
            Else
                Params(3).Value = DBNull.Value
            End If

            Params(4) = New System.Data.SqlClient.SqlParameter("@MaterialIDList", SqlDbType.VarChar)
            Params(4).Direction = ParameterDirection.Input
            ' MaterialIDList must not be Nothing, because .Length is read directly; pass an empty
            ' string to send DBNull and skip the material filter.
            If MaterialIDList.Length > 0 Then
                Params(4).Value = MaterialIDList
            Else
                Params(4).Value = DBNull.Value
            End If

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_Search", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds six filters for Estimation_QuoteSearch the same way as Search_EstimationRegister, but
    ''' the quote number is a string and status uses a different cut-off.
    ''' </summary>
    Public Shared Function Search_Quote(fromDate As Object, todate As Object, QuoteNumber As String, CreatedUser As Integer, Status As Integer, Customer As Integer) As DataTable
        Try
            Dim Params(5) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@fromDate", SqlDbType.DateTime)
            Params(0).Direction = ParameterDirection.Input
            If Not fromDate Is Nothing Then
                Params(0).Value = CDate(fromDate)
            Else
                Params(0).Value = DBNull.Value
            End If

            Params(1) = New System.Data.SqlClient.SqlParameter("@todate", SqlDbType.DateTime)
            Params(1).Direction = ParameterDirection.Input
            If Not todate Is Nothing Then
                Params(1).Value = CDate(todate)
            Else
                Params(1).Value = DBNull.Value
            End If

            Params(2) = New System.Data.SqlClient.SqlParameter("@QuoteNumber", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            ' QuoteNumber must not be Nothing, since .Length is read directly; an empty string
            ' sends DBNull.
            If QuoteNumber.Length > 0 Then
                Params(2).Value = QuoteNumber
            Else
                Params(2).Value = DBNull.Value
            End If

            Params(3) = New System.Data.SqlClient.SqlParameter("@CreatedUser", SqlDbType.BigInt)
            Params(3).Direction = ParameterDirection.Input
            If CreatedUser > 0 Then
                Params(3).Value = CreatedUser
            Else
                Params(3).Value = DBNull.Value
            End If

            Params(4) = New System.Data.SqlClient.SqlParameter("@QuoteStatus", SqlDbType.Int)
            Params(4).Direction = ParameterDirection.Input
            ' Status uses >= 0 rather than > 0, so zero is a real status to filter on: Status 0
            ' sends 0, while Status -1 sends DBNull and leaves status unfiltered.
            If Status >= 0 Then
                Params(4).Value = Status
            Else
                Params(4).Value = DBNull.Value
            End If

            Params(5) = New System.Data.SqlClient.SqlParameter("@ClientID", SqlDbType.Int)
            Params(5).Direction = ParameterDirection.Input
            ' A customer id of zero or below sends DBNull, which drops the filter on @ClientID.
            If Customer > 0 Then
                Params(5).Value = Customer
            Else
                Params(5).Value = DBNull.Value
            End If

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_QuoteSearch", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the whole DataSet from Estimation_CreateJob in mode GET_QUOTE_DATA, so the caller
    ''' receives every result set the procedure produces for that quote.
    ''' </summary>
    Public Shared Function LoadDataForCreateJobScreen(QuoteID As Long) As DataSet
        Try
            Dim Params(1) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID

            Params(1) = New System.Data.SqlClient.SqlParameter("@MODE", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "GET_QUOTE_DATA"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_CreateJob", Params)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same procedure as LoadDataForCreateJobScreen with mode GET_QUOTE_BOOKING, but only the first
    ''' table is returned.
    ''' </summary>
    Public Shared Function getEstimationQuoteBookings(QuoteID As Long) As DataTable
        Try
            Dim Params(1) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID

            Params(1) = New System.Data.SqlClient.SqlParameter("@MODE", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "GET_QUOTE_BOOKING"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_CreateJob", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    Public Shared Function getGetMaterialByMachineAndQuoteForCreateQuoteScreen(QuoteID As Long, MachineID As Integer) As DataTable
        Try
            Dim Params(2) As System.Data.SqlClient.SqlParameter
            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID

            Params(1) = New System.Data.SqlClient.SqlParameter("@MODE", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "GET_MATERIAL"

            Params(2) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = MachineID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_CreateJob", Params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Runs Estimation_CreateJob in mode CREATE_JOBS with the notes, user, date range and start
    ''' time, then returns the count the procedure reports as TotalBookingCreated.
    ''' </summary>
    Public Shared Function createAllocateJobFromEstimationQuote(QuoteID As Long, JobNote As String, userID As Integer, StartDate As Date, EndDate As Date, StarTime As DateTime, SMSNote As String) As Integer
        Try
            Dim Params(7) As System.Data.SqlClient.SqlParameter

            Params(0) = New System.Data.SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = QuoteID

            Params(1) = New System.Data.SqlClient.SqlParameter("@MODE", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "CREATE_JOBS"

            ' The notes parameter is sized at 1024 characters; the SMS note parameter below is
            ' VarChar with no size given.
            Params(2) = New System.Data.SqlClient.SqlParameter("@JobNotes", SqlDbType.VarChar, 1024)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = JobNote

            Params(3) = New System.Data.SqlClient.SqlParameter("@userID", SqlDbType.Int)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = userID

            ' StartDate and EndDate are sent as SQL Date, so their time of day is not part of the
            ' value, while the start time is sent separately as DateTime.
            Params(4) = New System.Data.SqlClient.SqlParameter("@StartDate", SqlDbType.Date)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = StartDate

            Params(5) = New System.Data.SqlClient.SqlParameter("@EndDate", SqlDbType.Date)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = EndDate

            Params(6) = New System.Data.SqlClient.SqlParameter("@StarTime", SqlDbType.DateTime)
            Params(6).Direction = ParameterDirection.Input
            Params(6).Value = StarTime

            Params(7) = New System.Data.SqlClient.SqlParameter("@SMSNote", SqlDbType.VarChar)
            Params(7).Direction = ParameterDirection.Input
            Params(7).Value = SMSNote

            ' Reads column TotalBookingCreated from the first row of the first table; if the
            ' procedure returns no row or a value CInt cannot convert, the exception is rethrown
            ' to the caller.
            Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_CreateJob", Params).Tables(0).Rows(0).Item("TotalBookingCreated"))
        Catch ex As Exception
            Throw ex
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Copies a source quote through EstimationMaterial_Clone and returns the new id from the
    ''' result; with no Try block, any database error goes straight to the caller.
    ''' </summary>
    Public Shared Function CopyEstimationQuote(SourceQuoteID As Long, userid As Integer) As Integer
        Dim Params(1) As System.Data.SqlClient.SqlParameter

        Params(0) = New System.Data.SqlClient.SqlParameter("@SourceQuoteID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SourceQuoteID

        Params(1) = New System.Data.SqlClient.SqlParameter("@userid", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = userid

        ' The new id is read from column id of the first row and converted with CInt, so an empty
        ' result or a DBNull id throws instead of returning a value.
        Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_Clone", Params).Tables(0).Rows(0).Item("id"))

    End Function
End Class

End Namespace
