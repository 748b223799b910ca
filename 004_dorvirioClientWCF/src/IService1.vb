Imports System.Runtime.Serialization
Imports System.ServiceModel

''' <summary>
''' Clients bind to these operation names and parameter lists; renaming a method or reordering or
''' retyping a parameter changes the published contract and breaks existing clients.
''' </summary>
<ServiceContract()>
Public Interface IService1

    ''' <summary>
    ''' Every Byte() operation returns a DataSet compressed by Utils.CompressDataSet; clients must
    ''' decompress it and treat a set named "EMPTY" as no rows.
    ''' </summary>
    <OperationContract()>
    Function AH_GetAvailableSupplierAssetsMode2(BookingiD As Integer) As Byte()


    <OperationContract()>
    Function AH_GetAvailableSuppliersMode1(BookingiD As Integer) As Byte()

    <OperationContract()>
    Function AH_GetJobsByDate(DateFrom As Date, DateTo As Date) As Byte()


    <OperationContract()>
    Function AH_SubcontractorBoard(SupplierIds As String, MachineIds As String, FromDate As Date, ToDate As Date, ShowType As Integer, ShowAccumulatedHours As Boolean, FilterBySupplierMachineID As Integer, FilterBySupplierContactID As Integer, IsHour As Boolean, AvailableOnly As Boolean, CellDefaultColor As String, Mode As String, Ids As String) As Byte()
    <OperationContract()>
    Function AH_SubcontractorBoardToolTip(ByVal Mode As String, BookingDate As Date, Id As Integer, SpecificHour As Integer) As Byte()
    <OperationContract()>
    Function AH_SubcontractorBoardOptions() As Byte()
    <OperationContract()>
    Function AH_GetWorkerTypes() As Byte()

    <OperationContract()>
    Function AH_GetJobByBookingID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function AH_GetJobDataForCalendar(FromDate As Date, Todate As Date, Mode As String, Status As String, Groups As String) As Byte()

    <OperationContract()>
    Function RemoteGetFilters() As Byte()

    ''' <summary>
    ''' A server exception also arrives here as False, the same as a create that did not succeed.
    ''' </summary>
    <OperationContract()>
    Function RemoteCreateVisualisationBoardFilter(machineTypes As String, supplierTypes As String, suppliers As String, filterName As String, isAsset As Boolean, isDay As Boolean, addedBy As Integer) As Boolean

    <OperationContract()>
    Function RemoteArchiveBoardFilter(filterId As Long) As Boolean

    <OperationContract()>
    Function RemoteAllocateOtherWorker(BookingWorkerID As Integer, SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function GetFileAttachment(ByVal FileAttachmentJSON As String) As Byte()

    <OperationContract()>
    Function GetLeaveRequests(ByVal supplierContactID As Integer) As Byte()

    ''' <summary>
    ''' Returns a plain string, not a compressed DataSet.
    ''' </summary>
    <OperationContract()>
    Function FORMS_GetJotFormIDs() As String

    ''' <summary>
    ''' Returns the DAL's result, or the string "ERROR" when the call fails.
    ''' </summary>
    <OperationContract()>
    Function APP_CreateDocketFromFormData(ByVal FormData As String) As String


    <OperationContract()>
    Function ST_GetListOfAllocateUsers() As Byte()

End Interface
