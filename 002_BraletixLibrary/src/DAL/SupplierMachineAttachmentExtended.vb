' Wraps a set of SQL Server stored procedures that look up suppliers, supplier contacts, fleet
' bookings and machine attachments for a machine and booking window. Every method follows one
' pattern: build an array of input SqlParameter objects, call SqlHelper with the connection string
' from Utils, and hand back a DataSet or a scalar count. Failures never reach the caller, because
' each method catches any exception, writes it through LogError and returns Nothing or 0. Most
' DataSet methods also return Nothing when the first table has no rows, so callers must test for
' Nothing rather than for an empty table. The methods share no state and can be called in any
' order.
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL


Namespace DAL

    ''' <summary>
    ''' Holds only Shared functions, so it is never instantiated and each call opens its own
    ''' connection through SqlHelper.
    ''' </summary>
    Public Class SupplierMachineAttachmentExtended

        ''' <summary>
        ''' Returns the suppliers matching a machine and a list of IDs passed as one string, or
        ''' Nothing when the query fails or finds no rows.
        ''' </summary>
        Public Shared Function SelectAllSuppliersWithAttachmentsByMachine(ByVal MachineID As Integer, ByVal IDs As String) As DataSet

            ' In VB the array bound is the last index, so (1) gives two slots, one for each
            ' parameter filled below.
            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(1) {}
            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            ' The size of 255 applies to the string value, so a longer ID list is cut to its first
            ' 255 characters before it reaches the procedure.
            Params(1) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = IDs

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_SelectWithAttachmentsByIDs", Params)

                ' The three checks below fold a missing result, a result with no tables and an
                ' empty first table into the same Nothing that a failure also returns.
                If _DataSet Is Nothing Then
                    Return Nothing
                End If

                If _DataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If _DataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                ' The full message and stack trace are logged, and then control falls through to
                ' the Return Nothing after the Try block.
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Works like SelectAllSuppliersWithAttachmentsByMachine but targets supplier contacts and
        ''' also filters by BookingDate, which is sent with its time of day because no date
        ''' formatting is applied here.
        ''' </summary>
        Public Shared Function SelectAllSupplierAvailableContactsWithAttachmentsByMachine(ByVal MachineID As Integer, ByVal IDs As String, ByVal BookingDate As DateTime) As DataSet

            ' Bound 2 gives three slots, which matches the three parameters below.
            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(2) {}
            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = IDs

            Params(2) = New System.Data.SqlClient.SqlParameter("@BookingDate", SqlDbType.DateTime)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = BookingDate

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineAttachment_SelectWithAttachmentsByIDs", Params)

                If _DataSet Is Nothing Then
                    Return Nothing
                End If

                If _DataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If _DataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Finds available booking suppliers for one machine on a given day, filtered by ID and
        ''' attachment size lists. It returns Nothing when the query fails or finds no rows.
        ''' </summary>
        Public Shared Function BookingSuppliersAvailable_SelectByMachineIDBookingDateAttachmentIDs(ByVal MachineID As Integer, ByVal BookingDate As Date, ByVal IDs As String, ByVal AttachmentSizeIDs As String) As DataSet

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(3) {}

            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@BookingDate", SqlDbType.DateTime, 8)
            Params(1).Direction = ParameterDirection.Input
            ' FormatDateTime turns the date into a short-date string in the current culture and
            ' drops the time. For example, a value at 14:30 is sent as the date alone and is then
            ' read back as midnight of that day.
            Params(1).Value = FormatDateTime(BookingDate, DateFormat.ShortDate)

            Params(2) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = IDs

            Params(3) = New System.Data.SqlClient.SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = AttachmentSizeIDs

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "BookingSuppliersAvailable_SelectByMachineIDBookingDateAttachmentIDs", Params)
                ' This single OrElse chain does the same work as the three separate checks in the
                ' methods above. Short-circuiting matters here, because Tables(0) is only read
                ' once a table is known to exist.
                If (_DataSet Is Nothing) OrElse (_DataSet.Tables.Count < 1) OrElse (_DataSet.Tables(0).Rows.Count < 1) Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Multi-machine form of the availability lookup. Machine IDs arrive as one string, and
        ''' viewAll and an optional time window are passed through. Unlike its siblings, it returns
        ''' whatever DataSet the procedure produces, even one with no rows.
        ''' </summary>
        Public Shared Function BookingSuppliersAvailable_SelectByMachineIDsBookingDateAttachmentIDs(ByVal ManyMachineIDs As String, ByVal BookingDate As Date _
                                                                                                    , ByVal IDs As String, ByVal AttachmentSizeIDs As String _
                                                                                                    , ByVal viewAll As Boolean, ByVal BookingTime As Date, ByVal EndBookingTime As Date) As DataSet

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(6) {}

            ' Size 0 leaves the size unset, so ADO.NET takes it from the value and a long machine
            ' list is not cut at 255 the way @IDs is.
            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineIDs", SqlDbType.VarChar, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = ManyMachineIDs

            Params(1) = New System.Data.SqlClient.SqlParameter("@BookingDate", SqlDbType.DateTime, 8)
            Params(1).Direction = ParameterDirection.Input
            ' A Date left at its default has year 1, which is 1900 or earlier, so today's date is
            ' sent instead. Any year after 1900 sends the given day without its time.
            If BookingDate.Year <= 1900 Then
                Params(1).Value = FormatDateTime(Now.Date, DateFormat.ShortDate)
            Else
                Params(1).Value = FormatDateTime(BookingDate, DateFormat.ShortDate)
            End If

            Params(2) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = IDs

            Params(3) = New System.Data.SqlClient.SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = AttachmentSizeIDs

            Params(4) = New System.Data.SqlClient.SqlParameter("@ViewAll", SqlDbType.Bit)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = viewAll

            Params(5) = New System.Data.SqlClient.SqlParameter("@BookingTime", SqlDbType.DateTime)
            Params(5).Direction = ParameterDirection.Input
            ' Both times use the same year test. A default Date becomes DBNull, so the procedure
            ' receives NULL instead of an out-of-range value, while a real time is sent with its
            ' time of day.
            If BookingTime.Year > 1900 Then
                Params(5).Value = BookingTime
            Else
                Params(5).Value = DBNull.Value
            End If

            Params(6) = New System.Data.SqlClient.SqlParameter("@EndBookingTime", SqlDbType.DateTime)
            Params(6).Direction = ParameterDirection.Input
            If EndBookingTime.Year > 1900 Then
                Params(6).Value = EndBookingTime
            Else
                Params(6).Value = DBNull.Value
            End If

            Try
                ' The result is returned without checking for tables or rows, so callers can
                ' receive an empty DataSet as well as Nothing, which only follows a logged
                ' exception.
                Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "BookingSuppliersAvailable_SelectByMachineIDsBookingDateAttachmentIDs", Params)

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing


        End Function

        ''' <summary>
        ''' Lists supplier machines with attachments for one machine and ID list, optionally
        ''' narrowed to a single supplier. It returns Nothing on failure or when no rows are found.
        ''' </summary>
        Public Shared Function SelectAllSupplierMachinesWithAttachmentsByMachine(ByVal MachineID As Integer, ByVal IDs As String _
                                                                                , ByVal SelectedSupplierID As Integer) As DataSet

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(2) {}

            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = IDs

            Params(2) = New System.Data.SqlClient.SqlParameter("@SelectedSupplierID", SqlDbType.Int, 8)
            Params(2).Direction = ParameterDirection.Input
            ' The value -1 means no supplier was selected and is sent as NULL. Any other number,
            ' including 0, is passed as given. IIf evaluates both branches and returns Object,
            ' which the Value property accepts.
            Params(2).Value = IIf(SelectedSupplierID = -1, DBNull.Value, SelectedSupplierID)

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_SelectByMachineIDWithAttachmentsIDs", Params)

                If _DataSet Is Nothing Then
                    Return Nothing
                End If

                If _DataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If _DataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing


        End Function

        ''' <summary>
        ''' Looks up fleet bookings for a machine in a booking window with ID and attachment size
        ''' filters. It returns Nothing when no start time is given, when the query fails or when no
        ''' rows come back.
        ''' </summary>
        Public Shared Function SelectAllBookingFleetMachinesWithAttachmentsByMachineIDBookingDateAndAttachements(ByVal MachineID As Integer, ByVal IDs As String _
                                                                                            , ByVal BookingTime As Date, ByVal EndBookingTime As Date _
                                                                                            , ByVal AttachmentSizeIDs As String) As DataSet
            ' Comparing a Date with Nothing tests it against the default Date value, so an unset
            ' start time returns before any database call is made. EndBookingTime gets no such
            ' check.
            If BookingTime = Nothing Then
                Return Nothing
            End If

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(4) {}

            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@IDs", SqlDbType.VarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = IDs

            Params(2) = New System.Data.SqlClient.SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
            Params(2).Direction = ParameterDirection.Input
            ' Both times are sent with their time of day and no year test. A default Date lies
            ' outside the SQL datetime range, so the call throws, and the Catch block turns that
            ' into a logged error and Nothing.
            Params(2).Value = BookingTime

            Params(3) = New System.Data.SqlClient.SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = EndBookingTime

            Params(4) = New System.Data.SqlClient.SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 255)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = AttachmentSizeIDs

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "BookingFleet_SelectByMachineIDBookingDateWithAttachmentsIDs", Params)
                If (_DataSet Is Nothing) OrElse (_DataSet.Tables.Count < 1) OrElse (_DataSet.Tables(0).Rows.Count < 1) Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Runs a scalar procedure for one machine, supplier and attachment size and returns its
        ''' first column as an Integer. A result of 0 can come from a real value, from no rows or
        ''' from a logged failure.
        ''' </summary>
        Public Shared Function SelectAllSuppliersWithAttachmentsByMachineAndSize(ByVal MachineID As Integer, ByVal SupplierID As Integer _
                                                                                 , ByVal AttachmentSizeID As Integer) As Integer

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(2) {}

            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@SupplierID", SqlDbType.Int, 0)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SupplierID

            Params(2) = New System.Data.SqlClient.SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = AttachmentSizeID

            Try
                ' When no row comes back, ExecuteScalar returns Nothing, and CInt of Nothing gives
                ' 0. A database NULL makes CInt throw instead, which the Catch block logs before
                ' falling through to Return 0.
                Return CInt(SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Select_By_SupplierIDMachineIDAttachmentSizeID", Params))

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return 0

        End Function

        ''' <summary>
        ''' Mirrors the supplier form above but is keyed by supplier contact. The same rules apply:
        ''' 0 stands for no rows, a real zero or a logged failure.
        ''' </summary>
        Public Shared Function SelectAllSupplierContactsWithAttachmentsByMachineAndSize(ByVal MachineID As Integer, ByVal SupplierContactID As Integer _
                                                                                 , ByVal AttachmentSizeID As Integer) As Integer

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(2) {}

            Params(0) = New System.Data.SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineID

            Params(1) = New System.Data.SqlClient.SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SupplierContactID

            Params(2) = New System.Data.SqlClient.SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = AttachmentSizeID

            Try
                Return CInt(SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Select_By_SupplierContactIDMachineIDAttachmentSizeID", Params))

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return 0

        End Function

        ''' <summary>
        ''' Returns the attachment rows for one supplier machine, or Nothing when the procedure
        ''' fails or returns no rows.
        ''' </summary>
        Public Shared Function SelectSupplierMachineAttachment_By_SupplierMachineID(ByVal SupplierMachineID As Integer) As DataSet

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(0) {}
            Params(0) = New System.Data.SqlClient.SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = SupplierMachineID

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_Select_By_SupplierMachineID", Params)

                If _DataSet Is Nothing Then
                    Return Nothing
                End If

                If _DataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If _DataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Same shape as the method above but calls the SelectAll procedure. The size of 4 on this
        ''' Int parameter has the same effect as the 0 used elsewhere, because the size of a
        ''' fixed-length type is not used.
        ''' </summary>
        Public Shared Function SelectAllSupplierMachineAttachment_By_SupplierMachineID(ByVal SupplierMachineID As Integer) As DataSet

            Dim Params() As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(0) {}
            Params(0) = New System.Data.SqlClient.SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = SupplierMachineID

            Try
                Dim _DataSet As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_SelectAll_By_SupplierMachineID", Params)

                If _DataSet Is Nothing Then
                    Return Nothing
                End If

                If _DataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If _DataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return _DataSet

            Catch ex As Exception
                Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function


    End Class

End Namespace
