' Serves the job, supplier, scheduling-board, filter and attachment queries of the Data class's
' IService1 contract as thin wrappers over the data layer. Each read fetches a DataSet or
' DataTable, checks that the first table has rows, and returns Utils.CompressDataSet of it.
' Otherwise it compresses a new DataSet named "EMPTY", so a normal empty result still yields a
' decodable payload. Error handling differs by method: some have no Try and let exceptions reach
' WCF as faults, some log through m_log and return Nothing, and GetFileAttachment and
' GetLeaveRequests log and return the "EMPTY" set. Write methods pass the data layer's result
' straight back.
Imports System.IO.Compression
Imports Braletix.Library
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class Data
    Implements IService1

    ''' <summary>
    ''' There is no Try, so a data-layer exception, or ds.Tables(0) on a DataSet with no tables
    ''' (IndexOutOfRangeException), propagates to WCF and reaches the client as a fault.
    ''' </summary>
    Public Function AH_GetAvailableSupplierAssetsMode2(ByVal BookingiD As Integer) As Byte() Implements IService1.AH_GetAvailableSupplierAssetsMode2
        Dim ds As DataSet = DAL.webExtended.AH_GetAvailableSuppliersAssetsMode2(BookingiD)

        If ds IsNot Nothing Then
            ' Only the first table's row count decides. A DataSet whose first table has 0 rows but
            ' whose second table has 5 is still replaced by "EMPTY", and the later tables are
            ' dropped.
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        ' A new DataSet has no tables, so "EMPTY" is signalled only by the DataSet name that the
        ' client reads after decompressing.
        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)

    End Function

    Public Function AH_GetAvailableSuppliersMode1(ByVal BookingiD As Integer) As Byte() Implements IService1.AH_GetAvailableSuppliersMode1
        Try
            ' Logs the booking ID before the query, so a failing call can be matched to its input
            ' in the log.
            m_log.Info("AH_GetAvailableSuppliersMode1 :: BOOKINGID :: " & BookingiD.ToString)

            Dim ds As DataSet = DAL.webExtended.AH_GetAvailableSuppliersMode1(BookingiD)

            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then

                    m_log.Info("AH_GetAvailableSuppliersMode1 :: ROWS :: " & ds.Tables(0).Rows.Count.ToString)

                    Return Utils.CompressDataSet(ds)

                End If
            End If

            Dim ds_empty = New DataSet("EMPTY")

            Return Utils.CompressDataSet(ds_empty)

        Catch ex As Exception

            m_log.Error("AH_GetAvailableSuppliersMode1 :: ", ex)

            ' Nothing here is a null Byte() array, so the client gets no payload at all, which
            ' differs from the "EMPTY" set sent when there are no rows.
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Same shape as the method above: no Try, so errors become faults.
    ''' </summary>
    Public Function AH_GetJobsByDate(DateFrom As Date, DateTo As Date) As Byte() Implements IService1.AH_GetJobsByDate
        Dim ds As DataSet = DAL.webExtended.AH_GetJobsByDate(DateFrom, DateTo)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)
    End Function

    Public Function AH_SubcontractorBoard(SupplierIds As String, MachineIds As String, FromDate As Date, ToDate As Date, ShowType As Integer, ShowAccumulatedHours As Boolean, FilterBySupplierMachineID As Integer, FilterBySupplierContactID As Integer, IsHour As Boolean, AvailableOnly As Boolean, CellDefaultColor As String, Mode As String, Ids As String) As Byte() Implements IService1.AH_SubcontractorBoard

        ' Arguments are forwarded in the contract's order; the data-layer call is positional, so
        ' both signatures must stay in step.
        Dim ds As DataSet = DAL.webExtended.AH_GetSubcontractorBoardData(SupplierIds, MachineIds, FromDate, ToDate, ShowType, ShowAccumulatedHours, FilterBySupplierMachineID, FilterBySupplierContactID, IsHour, AvailableOnly, CellDefaultColor, Mode, Ids)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)
    End Function
    Public Function AH_SubcontractorBoardToolTip(ByVal Mode As String, BookingDate As Date, Id As Integer, SpecificHour As Integer) As Byte() Implements IService1.AH_SubcontractorBoardToolTip

        ' Mode, date, Id and SpecificHour pass through unchanged; any checking of them happens in
        ' the data layer.
        Dim ds As DataSet = DAL.webExtended.AH_GetSubcontractorBoardToolTip(Mode, BookingDate, Id, SpecificHour)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)

    End Function
    Public Function AH_SubcontractorBoardOptions() As Byte() Implements IService1.AH_SubcontractorBoardOptions

        ' Takes no input, so the result depends only on the data-layer state at the time of the
        ' call.
        Dim ds As DataSet = DAL.webExtended.AH_GetSubcontractorBoardOptions()
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)

    End Function
    Public Function AH_GetWorkerTypes() As Byte() Implements IService1.AH_GetWorkerTypes

        Dim ds As DataSet = DAL.webExtended.AH_GetWorkerTypes()
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)

    End Function

    Public Function AH_GetJobByBookingID(ByVal BookingID As Integer) As Byte() Implements IService1.AH_GetJobByBookingID
        Dim ds As DataSet = DAL.webExtended.AH_GetJobDetailsByBookingID(BookingID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If

        Dim ds_empty = New DataSet("EMPTY")


        Return Utils.CompressDataSet(ds_empty)
    End Function

    Public Function AH_GetJobDataForCalendar(FromDate As Date, Todate As Date, Mode As String, Status As String, Groups As String) As Byte() Implements IService1.AH_GetJobDataForCalendar
        Try

            Dim ds As DataSet

            ' Reads from DAL.Scheduling rather than DAL.webExtended, unlike its siblings in this
            ' file.
            ds = DAL.Scheduling.getMonthData(FromDate, Todate, Mode, Status, Groups)

            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Return Utils.CompressDataSet(ds)

                End If
            End If

            Dim ds_empty = New DataSet("EMPTY")

            Return Utils.CompressDataSet(ds_empty)

        Catch ex As Exception

            m_log.Error("AH_GetJobDataForCalendar :: ", ex)
            ' The client receives null, so calendar failures differ from an empty month, which
            ' returns "EMPTY".
            Return Nothing

        End Try
    End Function

    Public Function RemoteGetFilters() As Byte() Implements IService1.RemoteGetFilters

        Try
            'get the data usings some code in the DAL, which queries the DB
            Dim ds As DataSet = DAL.webExtended.RemoteGetFilters()

            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    'return data
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            'no data returned
            Dim ds_empty As New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)

        Catch ex As Exception

            m_log.Error("RemoteGetFilters :: ERROR : " & ex.ToString & " : ", ex)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' On an exception, Nothing in a Boolean function converts to False, so the client cannot tell
    ''' a failure from the data layer returning False.
    ''' </summary>
    Public Function RemoteCreateVisualisationBoardFilter(machineTypes As String, supplierTypes As String, suppliers As String, filterName As String, isAsset As Boolean, isDay As Boolean, addedBy As Integer) As Boolean Implements IService1.RemoteCreateVisualisationBoardFilter

        Try

            'get the data usings some code in the DAL, which queries the DB
            ' The DAL result is passed to the client unchanged.
            Return DAL.webExtended.RemoteCreateVisualisationBoardFilter(machineTypes, supplierTypes, suppliers, filterName, isAsset, isDay, addedBy)

        Catch ex As Exception

            m_log.Error("RemoteGetFilters :: ERROR : " & ex.ToString & " : ", ex)
            Return Nothing

        End Try

    End Function
    Public Function RemoteArchiveBoardFilter(filterId As Long) As Boolean Implements IService1.RemoteArchiveBoardFilter

        Try

            'get the data usings some code in the DAL, which queries the DB
            Return DAL.webExtended.RemoteArchiveBoardFilter(filterId)

        Catch ex As Exception

            m_log.Error("RemoteArchiveBoardFilter :: ERROR : " & ex.ToString & " : ", ex)
            ' Nothing converts to False here as well, so a failed archive looks the same as one
            ' the data layer declined.
            Return Nothing

        End Try

    End Function

    Public Function RemoteAllocateOtherWorker(BookingWorkerID As Integer, SupplierContactID As Integer) As Boolean Implements IService1.RemoteAllocateOtherWorker

        Try

            Return False

        Catch ex As Exception

            m_log.Error("RemoteAllocateOtherWorker :: ERROR : " & ex.ToString & " : ", ex)
            Return Nothing

        End Try

    End Function

    Public Function GetFileAttachment(ByVal FileAttachmentJSON As String) As Byte() Implements IService1.GetFileAttachment
        Try
            ' The whole JSON argument is written to the log before it is passed on.
            m_log.Info("GetFileAttachment :: JSON :: " & FileAttachmentJSON)

            Dim ds As DataSet = DAL.webExtended.GetFileAttachment(FileAttachmentJSON)

            If ds IsNot Nothing Then
                ' The row count is logged before the greater-than-zero check, so zero-row results
                ' are logged too.
                m_log.Info("GetFileAttachment :: ROWS :: " & ds.Tables(0).Rows.Count.ToString)
                If ds.Tables(0).Rows.Count > 0 Then

                    Return Utils.CompressDataSet(ds)

                End If
            End If

            Dim ds_empty = New DataSet("EMPTY")

            Return Utils.CompressDataSet(ds_empty)

        Catch ex As Exception
            m_log.Error("GetFileAttachment :: ", ex)

            ' Errors also return the "EMPTY" set, so the client cannot tell a failure from no
            ' attachment.
            Dim ds_empty = New DataSet("EMPTY")

            Return Utils.CompressDataSet(ds_empty)

        End Try
    End Function

    Public Function GetLeaveRequests(supplierContactID As Integer) As Byte() Implements IService1.GetLeaveRequests
        Try
            m_log.Info("GetLeaveRequests :: SupplierContactID :: " & supplierContactID.ToString)

            ' The data layer returns a DataTable rather than a DataSet, so it is wrapped before
            ' compression.
            Dim dataTable As DataTable = DAL.LeaveRequest.GetOutstandingLeaveRequests(supplierContactID)

            Dim ds As New DataSet
            If dataTable IsNot Nothing Then
                If dataTable.Rows.Count > 0 Then
                    ' A DataTable can belong to only one DataSet, and adding one that already has
                    ' a parent throws ArgumentException; adding a Copy avoids that regardless of
                    ' where the table came from.
                    ds.Tables.Add(dataTable.Copy)
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            ' Both a Nothing table and a table with 0 rows end here and produce the same "EMPTY"
            ' payload.
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)

        Catch ex As Exception
            m_log.Error("GetLeaveRequests :: ", ex)

            ' A failure is logged and then returns "EMPTY".
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        End Try
    End Function


    Public Function FORMS_GetJotFormIDs() As String Implements IService1.FORMS_GetJotFormIDs
        ' There is no Try, so any data-layer exception reaches the client as a fault; otherwise
        ' the String is returned unchanged.
        Return DAL.webExtended.Forms_Get_JotFormIDs
    End Function


    Public Function APP_CreateDocketFromFormData(FormData As String) As String Implements IService1.APP_CreateDocketFromFormData
        Try
            m_log.Info("APP_CreateDocketFromFormData :: Form Data : " & FormData)

            ' The second argument is always 0 from this entry point; the form data is logged in
            ' full just before the call.
            Return DAL.webExtended.CreateDocketFromFormData(FormData, 0)
        Catch ex As Exception
            m_log.Error("APP_CreateDocketFromFormData :: ", ex)
            ' "ERROR" is a fixed sentinel that the client must compare against to detect failure.
            Return "ERROR"
        End Try
    End Function


    Public Function ST_GetListOfAllocateUsers() As Byte() Implements IService1.ST_GetListOfAllocateUsers

        ' There is no Try, so errors surface as faults; otherwise this follows the same
        ' rows-or-"EMPTY" rule as the other reads.
        Dim ds As DataSet = DAL.webExtended.GetListofAllocateUsers()
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then

                Return Utils.CompressDataSet(ds)

            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")

        Return Utils.CompressDataSet(ds_empty)
    End Function

End Class
