' Wraps stored procedures and one inline update behind shared methods that look up dump sites by
' name, category, material, customer, month or booking, and that change a site's coordinates,
' active flag or customer links. Each call builds an array of input SqlParameters and hands it,
' with Utils.ConnectionString, to SqlHelper, so the methods keep no state and can be called in any
' order. Several procedures serve more than one method and are told apart only by the @mode
' string, so a mode value must match one the procedure handles. Failure handling differs by
' method: some log through LogError.Write and return Nothing, one catches and rethrows, and the
' rest let the exception reach the caller.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class DumpSiteExtended

    ''' <summary>
    ''' Builds the suggestion list for an auto-complete text box from the DumpSiteName column of the
    ''' first table returned by DumpSite.SelectAllDumpSite(1). A Nothing DataSet gives an empty
    ''' collection, but any exception is logged and turns into Nothing, so a caller assigning the
    ''' result as a custom source has to allow for both.
    ''' </summary>
    Public Shared Function CreateDumpSiteCustomSource() As AutoCompleteStringCollection

        Try
            Dim dsSite As DataSet = DAL.DumpSite.SelectAllDumpSite(1)
            Dim SiteSource As New AutoCompleteStringCollection()
            If (dsSite IsNot Nothing) Then
                For Each drow As DataRow In dsSite.Tables(0).Rows
                    ' Appending an empty string makes a DBNull name come through as an empty entry
                    ' instead of failing the conversion to String.
                    SiteSource.Add(drow("DumpSiteName") & "")
                Next
            End If
            Return SiteSource
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Runs Dumpsite_Search in SEARCH mode with the material type IDs passed as one comma-separated
    ''' string, and returns only the first result table.
    ''' </summary>
    Public Shared Function SearchByMaterialType(MaterialTypeIDsByComma As String, CategoryID As Integer) As DataTable
        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar, 2000)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "SEARCH"

        sqlParams(1) = New SqlParameter("@MaterialTypeIDs", SqlDbType.VarChar, 2000)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = MaterialTypeIDsByComma

        sqlParams(2) = New SqlParameter("@CategoryID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        ' A category of zero or less goes to the procedure as NULL, so 0 is sent as NULL while 4
        ' is sent as 4.
        If CategoryID > 0 Then
            sqlParams(2).Value = CategoryID
        Else
            sqlParams(2).Value = DBNull.Value
        End If

        Dim ds As DataSet

        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Dumpsite_Search", sqlParams)
            Return ds.Tables(0)
        Catch ex As Exception
            ' Nothing is logged here; the exception is thrown on to the caller.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns every table MaterialGuide yields in get_data mode, so callers choose the tables they
    ''' need. BookingIds has no declared type and goes into the VarChar parameter unchanged, and
    ''' database errors propagate unlogged.
    ''' </summary>
    Public Shared Function MaterialGuide(BookingIds) As DataSet

        Dim sqlParams(1) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar, 2000)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "get_data"


        sqlParams(1) = New SqlParameter("@bookingIds", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = BookingIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialGuide", sqlParams)
    End Function
    ''' <summary>
    ''' ActiveOnly defaults to False, which is sent as a 0 bit rather than left out. Database errors
    ''' are logged and give Nothing, so callers check for it before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllDumpSitesByName(SearchText As String, Optional ActiveOnly As Boolean = False) As DataSet
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@SearchText", SqlDbType.VarChar, 100)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = SearchText

        sqlParams(1) = New SqlParameter("@ActiveOnly", SqlDbType.Bit)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = ActiveOnly

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_SelectAll_BySearch", sqlParams)
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

        Return ds
    End Function
    ''' <summary>
    ''' The date is passed whole, time part included, and only the first result table is returned;
    ''' exceptions reach the caller unlogged.
    ''' </summary>
    Public Shared Function SelectAll_ByMonth_ForTipReconciliation(SelectedDate As Date) As DataTable
        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@SelectedDate", SqlDbType.DateTime, 8)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = SelectedDate


        Dim ds As DataSet
        Dim dt As DataTable

        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_SelectAll_ByMonth_ForTipReconciliation", sqlParams)
        dt = ds.Tables(0)

        Return dt
    End Function
    ''' <summary>
    ''' Returns every table from rptTipRunSchedule for one dump site and date range. The array order
    ''' differs from the signature order, which does no harm because stored procedure parameters
    ''' bind by name.
    ''' </summary>
    Public Shared Function rptTipRunReport(DumpSiteID As Integer, FromDate As Date, ToDate As Date) As DataSet
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime, 8)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = FromDate

        sqlParams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime, 8)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = ToDate

        sqlParams(2) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 8)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DumpSiteID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptTipRunSchedule", sqlParams)

    End Function
    ''' <summary>
    ''' Estimation_CreateJob also serves the next two methods; the GET_DUMPSITE mode selects this
    ''' query, and the rows come back in whatever order the procedure gives.
    ''' </summary>
    Public Shared Function DumpSiteWithSiteAddressAtTheTop() As DataTable
        Dim spName As String = "Estimation_CreateJob"
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "GET_DUMPSITE"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, spName, sqlParams).Tables(0)
    End Function
    ''' <summary>
    ''' Reads isHasBuyBack from the first row of the first table. With no rows, Rows(0) throws, and
    ''' a DBNull value cannot convert to Boolean, so the procedure has to return at least one row
    ''' with a non-null value for this call to succeed.
    ''' </summary>
    Public Shared Function isBookingHasBuyBackDumpSite(BookingID As Integer) As Boolean
        Dim spName As String = "Estimation_CreateJob"
        Dim sqlParams(1) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "IS_BOOKING_HAS_BUYBACK"
        sqlParams(1) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = BookingID
        Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, spName, sqlParams).Tables(0)
        Return dt.Rows(0)("isHasBuyBack")
    End Function
    ''' <summary>
    ''' Unlike SearchByMaterialType, a category ID of zero is sent as 0 rather than NULL, and
    ''' ActiveOnly defaults to False, sent as a 0 bit.
    ''' </summary>
    Public Shared Function DumpSiteByCategory(DumpsiteCategoryID As Integer, Optional ActiveOnly As Boolean = False) As DataTable
        Dim spName As String = "Estimation_CreateJob"
        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "GET_DUMPSITE_BY_CATEGORY"
        sqlParams(1) = New SqlParameter("@DumpsiteCategoryID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DumpsiteCategoryID
        sqlParams(2) = New SqlParameter("@ActiveOnly", SqlDbType.Bit)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = ActiveOnly
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, spName, sqlParams).Tables(0)
    End Function

    ''' <summary>
    ''' Material_Deployment in Dumpsite mode, given a material ID list string and a category passed
    ''' through as given. SearchDeployment calls the same procedure in search mode.
    ''' </summary>
    Public Shared Function DumpSiteByCategory_Material(MaterialIDS As String, CategoryId As Integer) As DataTable

        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "Dumpsite"

        sqlParams(1) = New SqlParameter("@MaterialIDS", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = MaterialIDS

        sqlParams(2) = New SqlParameter("@CategoryId", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = CategoryId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Material_Deployment", sqlParams).Tables(0)
    End Function
    Public Shared Function DumpSiteByCustomerID(CustomerID As Integer) As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "DumpsiteByCustomerID"

        sqlParams(1) = New SqlParameter("@ID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = CustomerID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTipMaterial", sqlParams).Tables(0)
    End Function
    ''' <summary>
    ''' The row count from ExecuteNonQuery is discarded, so a customer with no linked dump sites
    ''' completes without any sign that nothing changed.
    ''' </summary>
    Public Shared Sub unlinkDumpsiteByCustomer(CustomerID As Integer)
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "UnlinkDumpsiteByCustomer"

        sqlParams(1) = New SqlParameter("@ID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = CustomerID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spTipMaterial", sqlParams)
    End Sub
    ''' <summary>
    ''' Sends the suburb, material ID list, category, dump site ID list and distance flag to
    ''' Material_Deployment in search mode and returns every result table; byDistance goes as a bit,
    ''' True as 1 and False as 0.
    ''' </summary>
    Public Shared Function SearchDeployment(Suburb As String, MaterialIDS As String, CategoryId As Integer, DumpsiteIDs As String, byDistance As Boolean) As DataSet
        Dim sqlParams(5) As SqlParameter
        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "search"

        sqlParams(1) = New SqlParameter("@MaterialIDS", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = MaterialIDS

        sqlParams(2) = New SqlParameter("@CategoryId", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = CategoryId

        sqlParams(3) = New SqlParameter("@DumpsiteIDs", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = DumpsiteIDs

        sqlParams(4) = New SqlParameter("@Suburb", SqlDbType.VarChar)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = Suburb

        sqlParams(5) = New SqlParameter("@byDistance", SqlDbType.Bit)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = byDistance

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Material_Deployment", sqlParams)
    End Function
    Public Shared Sub UpdateGeodata(lat As Double, lng As Double, DumpsiteID As Integer)
        ' A parameterised UPDATE sent as command text rather than a procedure; a DumpsiteID that
        ' matches no row changes nothing and raises no error.
        Dim SQL As String = "update DumpSite set lat=@lat, lng=@lng where dumpsiteid=@dumpsiteid"
        Dim sqlParams(2) As SqlParameter

        ' SqlDbType.Float is SQL Server's 8-byte float, which matches a .NET Double, so the
        ' coordinates reach the column without narrowing.
        sqlParams(0) = New SqlParameter("@lat", SqlDbType.Float)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = lat

        sqlParams(1) = New SqlParameter("@lng", SqlDbType.Float)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = lng

        sqlParams(2) = New SqlParameter("@dumpsiteid", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DumpsiteID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, SQL, sqlParams)
    End Sub
    ''' <summary>
    ''' Returns Notes as Item1 and OperatorNote as Item2 from the first row. ToString turns a DBNull
    ''' column into an empty string, but an empty result table makes Rows.Item(0) throw.
    ''' </summary>
    Public Shared Function getDumpsite_Note_OperatorNotes(DumpSiteID As Integer) As Tuple(Of String, String)
        Dim sqlParams(1) As SqlParameter
        sqlParams(0) = New SqlParameter("@Id", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = DumpSiteID

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "dumpsite_notes"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTipMaterial", sqlParams)
        Return New Tuple(Of String, String)(ds.Tables(0).Rows.Item(0)("Notes").ToString, ds.Tables(0).Rows.Item(0)("OperatorNote").ToString)
    End Function
    ''' <summary>
    ''' Writes the active flag through spTipMaterial in setactive mode as a non-query; the
    ''' parameters can sit in any order because they bind by name.
    ''' </summary>
    Public Shared Sub setActive(Active As Boolean, DumpsiteID As Integer)
        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@Active", SqlDbType.Bit)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Active

        sqlParams(1) = New SqlParameter("@Id", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DumpsiteID

        sqlParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = "setactive"


        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spTipMaterial", sqlParams)
    End Sub
    ''' <summary>
    ''' filterMode defaults to 1 and DumpsiteId to 0, and both are sent as given with no mapping of
    ''' 0 to NULL, so the procedure receives 0 when no site is chosen. Only the first result table
    ''' is returned.
    ''' </summary>
    Public Shared Function Search(Optional filterMode As Integer = 1, Optional DumpsiteId As Integer = 0) As DataTable
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@filterMode", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = filterMode

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "search"


        sqlParams(2) = New SqlParameter("@Id", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DumpsiteId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTipMaterial", sqlParams).Tables(0)
    End Function
    ''' <summary>
    ''' Category is sent as SmallInt and goes as NULL when it is zero or less, so 3 is sent as 3 and
    ''' -1 as NULL. Database errors are logged and give Nothing instead of a table.
    ''' </summary>
    Public Shared Function Estimation_DumpSite_Search(SearchText As String, Category As Integer) As DataTable
        Dim sqlParams(1) As SqlParameter
        sqlParams(0) = New SqlParameter("@SearchText", SqlDbType.VarChar, 100)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = SearchText

        sqlParams(1) = New SqlParameter("@Category", SqlDbType.SmallInt)
        sqlParams(1).Direction = ParameterDirection.Input
        If Category > 0 Then
            sqlParams(1).Value = Category
        Else
            sqlParams(1).Value = DBNull.Value
        End If
        Dim dt As DataTable
        Try
            dt = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Estimation_DumpSite_Search", sqlParams).Tables(0)
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

        Return dt
    End Function

End Class
End Namespace
