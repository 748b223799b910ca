' Maps the websetting table to an in-memory settings object and offers static helpers that read
' and write that table through SqlHelper and Utils.ConnectionString. Rows reach the object through
' the DataRow constructor. SelectwebSetting and SelectAllAsListwebSetting call that constructor
' after running the webSetting_Select and webSetting_SelectAll procedures. Writes do not use the
' object at all. Insert, update and delete take every value as arguments and pass them to stored
' procedures, while the saveWebSetting_* methods run inline UPDATE statements that each cover one
' group of columns. Those inline statements and the select* helpers carry no WHERE or key, so
' reads use whichever row comes back first and each UPDATE changes every row.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Holds one settings row, but only some of the table's columns live in fields. Columns such as
''' DocketPrefix, ShowForms and the signature and notification settings are reached only through the
''' static helpers below.
''' </summary>
Public Class webSetting
  
#Region "Members"
   ''' <summary>
   ''' Row key; it stays 0 until it is set from a DataRow, a constructor argument or the property.
   ''' </summary>
   Private m_SettingID As Integer
   Private m_BackupLocation1 As String
   Private m_BackupLocation2 As String
   Private m_EmailSubject As String
   Private m_DocketTerms As String
   Private m_DBYDTerms As String
   Private m_isCreateNotification As Boolean
   Private m_CreateDocket As Boolean
   Private m_CreateInvoice As Boolean
   Private m_DocketAlertEmailTo As String
   Private m_CCDocket As Boolean
   Private m_SMSOperator As Boolean
   Private m_PreStartedRequired As Boolean
   Private m_DBYDRequired As Boolean
   Private m_ShowInternalJobNumber As Boolean
   Private m_AllowAvailabilty As Boolean
   Private m_AllowMachineRequest As Boolean
   ''' <summary>
   ''' Filled only by the DataRow constructor or the useDepotTime property, because the 17-argument
   ''' constructor has no parameter for it.
   ''' </summary>
   Private m_UseDepotTime As Boolean
#End Region 'Members

#Region "Constructors"
   ''' <summary>
   ''' Sets every string field to "" and every flag to False, so the getters of a fresh object never
   ''' return Nothing for a string.
   ''' </summary>
   Public Sub New()
          m_SettingID = 0 
          m_DocketTerms = "" 
          m_DBYDTerms = "" 
          m_CreateDocket = False 
          m_isCreateNotification = False 
          m_CreateInvoice = False 
          m_DocketAlertEmailTo = "" 
          m_CCDocket = False 
          m_SMSOperator = False 
          m_PreStartedRequired = False 
          m_DBYDRequired = False 
          m_BackupLocation1 = "" 
          m_BackupLocation2 = "" 
          m_EmailSubject = "" 
          m_ShowInternalJobNumber = False 
          m_AllowAvailabilty = False 
          m_AllowMachineRequest = False 
          m_UseDepotTime = False 
   End Sub

   ''' <summary>
   ''' Copies the arguments into fields without checks, so a Nothing string stays Nothing.
   ''' m_UseDepotTime has no argument here and keeps the Boolean default False. The argument order
   ''' differs from the field order, so callers must match it position by position; for example,
   ''' isCreateNotification comes last, after AllowMachineRequest.
   ''' </summary>
   Public Sub New(SettingID As Integer,DocketTerms As String,DBYDTerms As String,CreateDocket As Boolean,CreateInvoice As Boolean,DocketAlertEmailTo As String,CCDocket As Boolean,SMSOperator As Boolean,PreStartedRequired As Boolean,DBYDRequired As Boolean,BackupLocation1 As String,BackupLocation2 As String,EmailSubject As String,ShowInternalJobNumber As Boolean,AllowAvailabilty As Boolean,AllowMachineRequest As Boolean,isCreateNotification As Boolean)
      m_SettingID = SettingID 
      m_DocketTerms = DocketTerms 
      m_DBYDTerms = DBYDTerms 
      m_CreateDocket = CreateDocket 
      m_CreateInvoice = CreateInvoice 
      m_DocketAlertEmailTo = DocketAlertEmailTo 
      m_CCDocket = CCDocket 
      m_SMSOperator = SMSOperator 
      m_PreStartedRequired = PreStartedRequired 
      m_DBYDRequired = DBYDRequired 
      m_BackupLocation1 = BackupLocation1 
      m_BackupLocation2 = BackupLocation2 
      m_EmailSubject = EmailSubject 
      m_ShowInternalJobNumber = ShowInternalJobNumber 
      m_AllowAvailabilty = AllowAvailabilty 
      m_AllowMachineRequest = AllowMachineRequest 
      m_isCreateNotification = isCreateNotification 
   End Sub

   ''' <summary>
   ''' Builds the object from a row shaped like the procedure output. Every column named below must
   ''' exist in the row's table, because the DataRow string indexer throws for an unknown column. A
   ''' column that is present but DBNull leaves its field at the default set first.
   ''' </summary>
   Public Sub New(Data As DataRow)
        ' Defaults are assigned before any column is read, so each column skipped for DBNull still
        ' leaves a defined value.
        m_SettingID = 0 
        m_DocketTerms = "" 
        m_DBYDTerms = "" 
        m_CreateDocket = False 
        m_isCreateNotification = False 
        m_CreateInvoice = False 
        m_DocketAlertEmailTo = "" 
        m_CCDocket = False 
        m_SMSOperator = False 
        m_PreStartedRequired = False 
        m_DBYDRequired = False 
        m_BackupLocation1 = "" 
        m_BackupLocation2 = "" 
        m_EmailSubject = "" 
        m_ShowInternalJobNumber = False 
        m_AllowAvailabilty = False 
        m_AllowMachineRequest = False 
        m_UseDepotTime = False 
      ' SettingID has no DBNull check, so a null key makes CInt throw and the constructor fails.
      m_SettingID = CInt(Data("SettingID"))
      
      ' CStr and CBool run only for a non-null value. CBool follows VB conversion rules, so a bit
      ' column arrives as a Boolean and a numeric 0 or 1 also converts.
      If Not TypeOf(Data("DocketTerms")) Is DBNull Then m_DocketTerms = CStr(Data("DocketTerms"))
      If Not TypeOf(Data("DBYDTerms")) Is DBNull Then m_DBYDTerms = CStr(Data("DBYDTerms"))
      If Not TypeOf(Data("CreateDocket")) Is DBNull Then m_CreateDocket = CBool(Data("CreateDocket"))
      
      If Not TypeOf(Data("CreateInvoice")) Is DBNull Then m_CreateInvoice = CBool(Data("CreateInvoice"))
      If Not TypeOf(Data("DocketAlertEmailTo")) Is DBNull Then m_DocketAlertEmailTo = CStr(Data("DocketAlertEmailTo"))
	  If Not TypeOf(Data("CCDocket")) Is DBNull Then m_CCDocket = CBool(Data("CCDocket"))
	  If Not TypeOf(Data("SMSOperator")) Is DBNull Then m_SMSOperator = CBool(Data("SMSOperator"))
	  m_isCreateNotification = False 
	  If Not TypeOf(Data("isCreateNotification")) Is DBNull Then m_isCreateNotification = CBool(Data("isCreateNotification"))
	  If Not TypeOf(Data("PreStartedRequired")) Is DBNull Then m_PreStartedRequired = CBool(Data("PreStartedRequired"))
	  If Not TypeOf(Data("DBYDRequired")) Is DBNull Then m_DBYDRequired = CBool(Data("DBYDRequired"))
      m_BackupLocation1 = "" 
      ' DBNull.Value.Equals gives the same outcome as the TypeOf ... Is DBNull tests above; either
      ' way the conversion runs only on a real value.
      If Not System.DBNull.Value.Equals(Data("BackupLocation1")) Then
         ' ToString keeps a non-string column readable as text; for example, a numeric value 5
         ' becomes "5".
         m_BackupLocation1 = Data("BackupLocation1").ToString()
      End If
      m_BackupLocation2 = "" 
      If Not System.DBNull.Value.Equals(Data("BackupLocation2")) Then
         m_BackupLocation2 = Data("BackupLocation2").ToString()
      End If
      m_EmailSubject = "" 
      If Not System.DBNull.Value.Equals(Data("EmailSubject")) Then
         m_EmailSubject = Data("EmailSubject").ToString()
      End If
      m_ShowInternalJobNumber = False 
      If Not System.DBNull.Value.Equals(Data("ShowInternalJobNumber")) Then
         ' CType to Boolean uses the same conversion rules as CBool above.
         m_ShowInternalJobNumber = CType(Data("ShowInternalJobNumber"), Boolean)      
      End If
      m_AllowAvailabilty = False 
      If Not System.DBNull.Value.Equals(Data("AllowAvailabilty")) Then
         m_AllowAvailabilty = CType(Data("AllowAvailabilty"), Boolean)      
      End If
      m_AllowMachineRequest = False 
      If Not System.DBNull.Value.Equals(Data("AllowMachineRequest")) Then
         m_AllowMachineRequest = CType(Data("AllowMachineRequest"), Boolean)      
      End If
      m_UseDepotTime = False 
      ' UseDepotTime is read only in this constructor.
      If Not System.DBNull.Value.Equals(Data("UseDepotTime")) Then
         m_UseDepotTime = CType(Data("UseDepotTime"), Boolean)
      End If
    End Sub

   ''' <summary>
   ''' Returns True only when the row that comes back has ShowForms true and a FormsFolderID that is
   ''' non-null and non-blank after trimming. There is no Try block, so a connection or query error
   ''' reaches the caller. Example: ShowForms = 1 with FormsFolderID = "  " trims to length 0, so
   ''' the result is False.
   ''' </summary>
   Public Shared Function isAllowForms() As Boolean
      Dim Ds As DataSet
      ' TOP 1 with no ORDER BY takes whichever row the server returns first. An empty table gives
      ' zero rows, and the method falls through to False.
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select top 1 ShowForms, FormsFolderID from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Dim Row As DataRow = Ds.Tables(0).Rows(0)
         ' AndAlso short-circuits, so ShowForms is converted from Object to Boolean only after its
         ' DBNull test passes. Likewise, ToString().Trim() runs only on a non-null FormsFolderID.
         If ((Not DBNull.Value.Equals(Row("ShowForms")) AndAlso Row("ShowForms")) AndAlso Not DBNull.Value.Equals(Row("FormsFolderID")) AndAlso Row("FormsFolderID").ToString().Trim().Length > 0) Then
            Return True
         End If
      End If
      Return False
   End Function

#End Region 'Constructors

#Region "Methods"
   ''' <summary>
   ''' Returns the raw DataSet from webSetting_SelectAll. If the call throws, the empty Catch
   ''' discards the exception and Nothing is returned, so callers must test for Nothing.
   ''' </summary>
   Public Shared Function SelectAllwebSetting(  ) As DataSet

      Try
         ' Passing Nothing as the parameter array runs the procedure with no arguments.
         Return SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.StoredProcedure,"webSetting_SelectAll",Nothing)
      Catch
      End Try
      Return Nothing
   End Function

   ''' <summary>
   ''' Wraps each row from webSetting_SelectAll in the DataRow constructor. An empty table yields an
   ''' empty list. Any exception, including one from a row that lacks a column or has a null
   ''' SettingID, drops the partly filled list and returns Nothing instead.
   ''' </summary>
   Public Shared Function SelectAllAsListwebSetting(  ) As List(Of webSetting)
      Dim oList As List(Of webSetting) = New List(Of webSetting)

      Try
         Dim Ds As DataSet = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.StoredProcedure,"webSetting_SelectAll",Nothing)
         
         ' Only the first result table is read; if it is missing, the index throws and control
         ' goes to the Catch.
         For Each Row As DataRow In Ds.Tables(0).Rows
            oList.Add(New webSetting(Row))
         Next
         
         Return oList
      Catch
      End Try
      Return Nothing
   End Function

   ''' <summary>
   ''' Loads one settings object by key through webSetting_Select. It returns Nothing for a null
   ''' DataSet, no tables, no rows or any exception. If several rows come back, only the first is
   ''' used.
   ''' </summary>
   Public Shared Function SelectwebSetting( SettingID As Integer ) As webSetting
      Dim cmdParms(0) As SqlParameter
      ' Size 4 is the byte width of an Int parameter.
      cmdParms(0) = New SqlParameter("@SettingID", SqlDbType.Int, 4)
      cmdParms(0).Direction = ParameterDirection.Input
      cmdParms(0).Value = SettingID

      Dim Ds As DataSet 
      Try
         Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.StoredProcedure,"webSetting_Select",cmdParms)
         ' The guards run in this order, so each index used after them is reached only when it
         ' exists.
         If Ds Is Nothing Then Return Nothing
         If Ds.Tables.Count < 1 Then Return Nothing
         If Ds.Tables(0).Rows.Count < 1 Then Return Nothing
         Return New webSetting(Ds.Tables(0).Rows(0))
      Catch
      End Try
      Return Nothing
   End Function

    ''' <summary>
    ''' Passes all 28 values to webSetting_Update. Unlike the select methods there is no Try, so SQL
    ''' and connection errors propagate. On success it returns 0 and discards the scalar the
    ''' procedure returns. Many of the columns written here are not fields of this class.
    ''' </summary>
    Public Shared Function UpdatewebSetting(ByVal SettingID As Integer, ByVal DocketTerms As String, ByVal DBYDTerms As String, ByVal DocketAlertEmailTo As String, ByVal PreStartedRequired As Boolean, ByVal DBYDRequired As Boolean, ByVal BackupLocation1 As String, ByVal BackupLocation2 As String, ByVal EmailSubject As String, ByVal UseBookingIdForDocketNumber As Boolean, ByVal DocketPrefix As String, ByVal ShowTimeSheets As Boolean, ByVal isCreateNotification As Boolean, ByVal NotificationUsers As String, ByVal isShowEquipment As Boolean, ByVal isAllowSignatureRequest As Boolean, ByVal SignatureRequestTimeout As Integer, ByVal SignatureSMS_From As String, ByVal SignatureSMS_Content As String, ByVal SignatureEmail_UserID As Integer, ByVal SignatureEmail_Subject As String, ByVal SignatureEmail_Content As String, ByVal AllowChangeOperator As Boolean, ByVal TipMaterialRequired As Boolean, ByVal AttachmentRequired As Boolean, ByVal isCreatePrestartNotification As Boolean, ByVal PrestartNotificationUsers As String, ByVal usePreStartCommentBox As Boolean) As Integer
        ' Dim cmdParms(27) gives indexes 0 to 27, one slot per argument. Adding a setting means
        ' raising the bound and filling the new slot, because an unfilled slot stays Nothing.
        Dim cmdParms(27) As SqlParameter
        ' @SettingID is the only key sent; the other 27 parameters carry values.
        cmdParms(0) = New SqlParameter("@SettingID", SqlDbType.Int, 4)
        cmdParms(0).Direction = ParameterDirection.Input
        cmdParms(0).Value = SettingID
        ' No size is given, so SqlClient sizes the parameter from the length of the value.
        cmdParms(1) = New SqlParameter("@DocketTerms", SqlDbType.VarChar)
        cmdParms(1).Direction = ParameterDirection.Input
        cmdParms(1).Value = DocketTerms
        cmdParms(2) = New SqlParameter("@DBYDTerms", SqlDbType.VarChar)
        cmdParms(2).Direction = ParameterDirection.Input
        cmdParms(2).Value = DBYDTerms
        ' With Size 50, SqlClient sends at most 50 characters, so a longer address list is cut off
        ' rather than rejected.
        cmdParms(3) = New SqlParameter("@DocketAlertEmailTo", SqlDbType.NVarChar, 50)
        cmdParms(3).Direction = ParameterDirection.Input
        cmdParms(3).Value = DocketAlertEmailTo
        cmdParms(4) = New SqlParameter("@PreStartedRequired", SqlDbType.Bit, 1)
        cmdParms(4).Direction = ParameterDirection.Input
        cmdParms(4).Value = PreStartedRequired
        cmdParms(5) = New SqlParameter("@DBYDRequired", SqlDbType.Bit, 1)
        cmdParms(5).Direction = ParameterDirection.Input
        cmdParms(5).Value = DBYDRequired
        cmdParms(6) = New SqlParameter("@BackupLocation1", SqlDbType.VarChar, 255)
        cmdParms(6).Direction = ParameterDirection.Input
        cmdParms(6).Value = BackupLocation1
        cmdParms(7) = New SqlParameter("@BackupLocation2", SqlDbType.VarChar, 255)
        cmdParms(7).Direction = ParameterDirection.Input
        cmdParms(7).Value = BackupLocation2
        cmdParms(8) = New SqlParameter("@EmailSubject", SqlDbType.VarChar, 255)
        cmdParms(8).Direction = ParameterDirection.Input
        cmdParms(8).Value = EmailSubject
        ' A Bit parameter takes the Boolean directly, and True is sent as 1.
        cmdParms(9) = New SqlParameter("@UseBookingIdForDocketNumber", SqlDbType.Bit)
        cmdParms(9).Direction = ParameterDirection.Input
        cmdParms(9).Value = UseBookingIdForDocketNumber
        cmdParms(10) = New SqlParameter("@DocketPrefix", SqlDbType.VarChar)
        cmdParms(10).Direction = ParameterDirection.Input
        cmdParms(10).Value = DocketPrefix
        cmdParms(11) = New SqlParameter("@ShowTimeSheets", SqlDbType.Bit)
        cmdParms(11).Direction = ParameterDirection.Input
        cmdParms(11).Value = ShowTimeSheets
        cmdParms(12) = New SqlParameter("@isCreateNotification", SqlDbType.Bit)
        cmdParms(12).Direction = ParameterDirection.Input
        cmdParms(12).Value = isCreateNotification
        ' NotificationUsers is capped at 255 characters by the parameter size, here and in the
        ' other methods that write it.
        cmdParms(13) = New SqlParameter("@NotificationUsers", SqlDbType.VarChar, 255)
        cmdParms(13).Direction = ParameterDirection.Input
        cmdParms(13).Value = NotificationUsers
        cmdParms(14) = New SqlParameter("@isShowEquipment", SqlDbType.Bit)
        cmdParms(14).Direction = ParameterDirection.Input
        cmdParms(14).Value = isShowEquipment
        cmdParms(15) = New SqlParameter("@isAllowSignatureRequest", SqlDbType.Bit)
        cmdParms(15).Direction = ParameterDirection.Input
        cmdParms(15).Value = isAllowSignatureRequest
        ' SmallInt holds -32768 to 32767, so an Integer timeout outside that range fails when the
        ' command runs; for example, 40000 cannot be sent.
        cmdParms(16) = New SqlParameter("@SignatureRequestTimeout", SqlDbType.SmallInt)
        cmdParms(16).Direction = ParameterDirection.Input
        cmdParms(16).Value = SignatureRequestTimeout
        cmdParms(17) = New SqlParameter("@SignatureSMS_From", SqlDbType.VarChar, 50)
        cmdParms(17).Direction = ParameterDirection.Input
        cmdParms(17).Value = SignatureSMS_From
        cmdParms(18) = New SqlParameter("@SignatureSMS_Content", SqlDbType.NVarChar)
        cmdParms(18).Direction = ParameterDirection.Input
        cmdParms(18).Value = SignatureSMS_Content
        cmdParms(19) = New SqlParameter("@SignatureEmail_UserID", SqlDbType.Int)
        cmdParms(19).Direction = ParameterDirection.Input
        cmdParms(19).Value = SignatureEmail_UserID
        cmdParms(20) = New SqlParameter("@SignatureEmail_Subject", SqlDbType.VarChar)
        cmdParms(20).Direction = ParameterDirection.Input
        cmdParms(20).Value = SignatureEmail_Subject
        cmdParms(21) = New SqlParameter("@SignatureEmail_Content", SqlDbType.NVarChar)
        cmdParms(21).Direction = ParameterDirection.Input
        cmdParms(21).Value = SignatureEmail_Content
        cmdParms(22) = New SqlParameter("@AllowChangeOperator", SqlDbType.Bit)
        cmdParms(22).Direction = ParameterDirection.Input
        cmdParms(22).Value = AllowChangeOperator
        cmdParms(23) = New SqlParameter("@TipMaterialRequired", SqlDbType.Bit)
        cmdParms(23).Direction = ParameterDirection.Input
        cmdParms(23).Value = TipMaterialRequired
        cmdParms(24) = New SqlParameter("@AttachmentRequired", SqlDbType.Bit)
        cmdParms(24).Direction = ParameterDirection.Input
        cmdParms(24).Value = AttachmentRequired
        cmdParms(25) = New SqlParameter("@isCreatePrestartNotification", SqlDbType.Bit)
        cmdParms(25).Direction = ParameterDirection.Input
        cmdParms(25).Value = isCreatePrestartNotification
        cmdParms(26) = New SqlParameter("@PrestartNotificationUsers", SqlDbType.VarChar, 255)
        cmdParms(26).Direction = ParameterDirection.Input
        cmdParms(26).Value = PrestartNotificationUsers
        cmdParms(27) = New SqlParameter("@usePreStartCommentBox", SqlDbType.Bit)
        cmdParms(27).Direction = ParameterDirection.Input
        cmdParms(27).Value = usePreStartCommentBox
        ' ExecuteScalar is used only for its side effect, and its return value is ignored.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webSetting_Update", cmdParms)
        Return 0
    End Function

   ''' <summary>
   ''' Deletes by key through webSetting_Delete. It returns 0 when the call completes and -1 when it
   ''' throws, and the exception is discarded. A key that matches no row still returns 0, because
   ''' the affected count is never checked.
   ''' </summary>
   Public Shared Function DeletewebSetting( SettingID As Integer ) As Integer
      Dim cmdParms(0) As SqlParameter
      cmdParms(0) = New SqlParameter("@SettingID", SqlDbType.Int, 4)
      cmdParms(0).Direction = ParameterDirection.Input
      cmdParms(0).Value = SettingID

      Try
         SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,"webSetting_Delete", cmdParms)
         Return 0
      Catch
      End Try
      Return -1
   End Function

    ''' <summary>
    ''' Inserts through webSetting_Insert and hands the new key back twice: written into the ByRef
    ''' SettingID argument and returned. SettingID is the sixth argument here but the first in
    ''' UpdatewebSetting, so a call cannot be switched between them by changing the method name.
    ''' There is no Try, so errors propagate.
    ''' </summary>
    Public Shared Function InsertwebSetting(ByVal DocketTerms As String, ByVal DBYDTerms As String, ByVal DocketAlertEmailTo As String, ByVal PreStartedRequired As Boolean, ByVal DBYDRequired As Boolean, ByRef SettingID As Integer, ByVal BackupLocation1 As String, ByVal BackupLocation2 As String, ByVal EmailSubject As String, ByVal UseBookingIdForDocketNumber As Boolean, ByVal DocketPrefix As String, ByVal ShowTimeSheets As Boolean, ByVal isCreateNotification As Boolean, ByVal NotificationUsers As String, ByVal isShowEquipment As Boolean, ByVal isAllowSignatureRequest As Boolean, ByVal SignatureRequestTimeout As Integer, ByVal SignatureSMS_From As String, ByVal SignatureSMS_Content As String, ByVal SignatureEmail_UserID As Integer, ByVal SignatureEmail_Subject As String, ByVal SignatureEmail_Content As String, ByVal AllowChangeOperator As Boolean, ByVal TipMaterialRequired As Boolean, ByVal AttachmentRequired As Boolean, ByVal isCreatePrestartNotification As Boolean, ByVal PrestartNotificationUsers As String, ByVal usePreStartCommentBox As Boolean) As Integer
        Dim cmdParms(27) As SqlParameter
        ' The layout matches UpdatewebSetting except that @SettingID moves from index 0 to index
        ' 5.
        cmdParms(0) = New SqlParameter("@DocketTerms", SqlDbType.VarChar)
        cmdParms(0).Direction = ParameterDirection.Input
        cmdParms(0).Value = DocketTerms
        cmdParms(1) = New SqlParameter("@DBYDTerms", SqlDbType.VarChar)
        cmdParms(1).Direction = ParameterDirection.Input
        cmdParms(1).Value = DBYDTerms
        cmdParms(2) = New SqlParameter("@DocketAlertEmailTo", SqlDbType.NVarChar, 50)
        cmdParms(2).Direction = ParameterDirection.Input
        cmdParms(2).Value = DocketAlertEmailTo
        cmdParms(3) = New SqlParameter("@PreStartedRequired", SqlDbType.Bit, 1)
        cmdParms(3).Direction = ParameterDirection.Input
        cmdParms(3).Value = PreStartedRequired
        cmdParms(4) = New SqlParameter("@DBYDRequired", SqlDbType.Bit, 1)
        cmdParms(4).Direction = ParameterDirection.Input
        cmdParms(4).Value = DBYDRequired
        ' InputOutput sends the caller's value in and lets the procedure write the new key back
        ' into this same parameter object. It must stay at index 5, because the key is read back
        ' from cmdParms(5).
        cmdParms(5) = New SqlParameter("@SettingID", SqlDbType.Int, 4)
        cmdParms(5).Direction = ParameterDirection.InputOutput
        cmdParms(5).Value = SettingID
        cmdParms(6) = New SqlParameter("@BackupLocation1", SqlDbType.VarChar, 255)
        cmdParms(6).Direction = ParameterDirection.Input
        cmdParms(6).Value = BackupLocation1
        cmdParms(7) = New SqlParameter("@BackupLocation2", SqlDbType.VarChar, 255)
        cmdParms(7).Direction = ParameterDirection.Input
        cmdParms(7).Value = BackupLocation2
        cmdParms(8) = New SqlParameter("@EmailSubject", SqlDbType.VarChar, 255)
        cmdParms(8).Direction = ParameterDirection.Input
        cmdParms(8).Value = EmailSubject
        cmdParms(9) = New SqlParameter("@UseBookingIdForDocketNumber", SqlDbType.Bit)
        cmdParms(9).Direction = ParameterDirection.Input
        cmdParms(9).Value = UseBookingIdForDocketNumber
        cmdParms(10) = New SqlParameter("@DocketPrefix", SqlDbType.VarChar)
        cmdParms(10).Direction = ParameterDirection.Input
        cmdParms(10).Value = DocketPrefix
        cmdParms(11) = New SqlParameter("@ShowTimeSheets", SqlDbType.Bit)
        cmdParms(11).Direction = ParameterDirection.Input
        cmdParms(11).Value = ShowTimeSheets
        cmdParms(12) = New SqlParameter("@isCreateNotification", SqlDbType.Bit)
        cmdParms(12).Direction = ParameterDirection.Input
        cmdParms(12).Value = isCreateNotification
        cmdParms(13) = New SqlParameter("@NotificationUsers", SqlDbType.VarChar, 255)
        cmdParms(13).Direction = ParameterDirection.Input
        cmdParms(13).Value = NotificationUsers
        cmdParms(14) = New SqlParameter("@isShowEquipment", SqlDbType.Bit)
        cmdParms(14).Direction = ParameterDirection.Input
        cmdParms(14).Value = isShowEquipment
        cmdParms(15) = New SqlParameter("@isAllowSignatureRequest", SqlDbType.Bit)
        cmdParms(15).Direction = ParameterDirection.Input
        cmdParms(15).Value = isAllowSignatureRequest
        cmdParms(16) = New SqlParameter("@SignatureRequestTimeout", SqlDbType.SmallInt)
        cmdParms(16).Direction = ParameterDirection.Input
        cmdParms(16).Value = SignatureRequestTimeout
        cmdParms(17) = New SqlParameter("@SignatureSMS_From", SqlDbType.VarChar, 50)
        cmdParms(17).Direction = ParameterDirection.Input
        cmdParms(17).Value = SignatureSMS_From
        cmdParms(18) = New SqlParameter("@SignatureSMS_Content", SqlDbType.NVarChar)
        cmdParms(18).Direction = ParameterDirection.Input
        cmdParms(18).Value = SignatureSMS_Content
        cmdParms(19) = New SqlParameter("@SignatureEmail_UserID", SqlDbType.Int)
        cmdParms(19).Direction = ParameterDirection.Input
        cmdParms(19).Value = SignatureEmail_UserID
        cmdParms(20) = New SqlParameter("@SignatureEmail_Subject", SqlDbType.VarChar)
        cmdParms(20).Direction = ParameterDirection.Input
        cmdParms(20).Value = SignatureEmail_Subject
        cmdParms(21) = New SqlParameter("@SignatureEmail_Content", SqlDbType.NVarChar)
        cmdParms(21).Direction = ParameterDirection.Input
        cmdParms(21).Value = SignatureEmail_Content
        cmdParms(22) = New SqlParameter("@AllowChangeOperator", SqlDbType.Bit)
        cmdParms(22).Direction = ParameterDirection.Input
        cmdParms(22).Value = AllowChangeOperator
        cmdParms(23) = New SqlParameter("@TipMaterialRequired", SqlDbType.Bit)
        cmdParms(23).Direction = ParameterDirection.Input
        cmdParms(23).Value = TipMaterialRequired
        cmdParms(24) = New SqlParameter("@AttachmentRequired", SqlDbType.Bit)
        cmdParms(24).Direction = ParameterDirection.Input
        cmdParms(24).Value = AttachmentRequired
        cmdParms(25) = New SqlParameter("@isCreatePrestartNotification", SqlDbType.Bit)
        cmdParms(25).Direction = ParameterDirection.Input
        cmdParms(25).Value = isCreatePrestartNotification
        cmdParms(26) = New SqlParameter("@PrestartNotificationUsers", SqlDbType.VarChar, 255)
        cmdParms(26).Direction = ParameterDirection.Input
        cmdParms(26).Value = PrestartNotificationUsers
        cmdParms(27) = New SqlParameter("@usePreStartCommentBox", SqlDbType.Bit)
        cmdParms(27).Direction = ParameterDirection.Input
        cmdParms(27).Value = usePreStartCommentBox
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webSetting_Insert", cmdParms)
        ' The value is read after execution, once SqlClient has copied the output back. Example:
        ' the caller passes 0 and the procedure sets @SettingID to 42, so SettingID becomes 42 and
        ' 42 is returned. If the procedure leaves the parameter null, CInt on DBNull throws.
        SettingID = CInt(cmdParms(5).Value)
        Return SettingID
    End Function

#Region "Properties"
   ''' <summary>
   ''' Properties change only this object. No method in the class writes a changed object back,
   ''' because the write methods take their values as arguments.
   ''' </summary>
   Public Property SettingID() As Integer
      Get
         Return m_SettingID
      End Get
      Set(ByVal value As Integer)
         m_SettingID = value
      End Set
   End Property

   Public Property BackupLocation1() As String
      Get
         Return m_BackupLocation1
      End Get
      Set(ByVal value As String)
         m_BackupLocation1 = value
      End Set
   End Property

   Public Property BackupLocation2() As String
      Get
         Return m_BackupLocation2
      End Get
      Set(ByVal value As String)
         m_BackupLocation2 = value
      End Set
   End Property

   Public Property EmailSubject() As String
      Get
         Return m_EmailSubject
      End Get
      Set(ByVal value As String)
         m_EmailSubject = value
      End Set
   End Property

   Public Property DocketTerms() As String
      Get
         Return m_DocketTerms
      End Get
      Set(ByVal value As String)
         m_DocketTerms = value
      End Set
   End Property

   Public Property DBYDTerms() As String
      Get
         Return m_DBYDTerms
      End Get
      Set(ByVal value As String)
         m_DBYDTerms = value
      End Set
   End Property

   Public Property isCreateNotification() As Boolean
      Get
         Return m_isCreateNotification
      End Get
      Set(ByVal value As Boolean)
         m_isCreateNotification = value
      End Set
   End Property

   Public Property CreateDocket() As Boolean
      Get
         Return m_CreateDocket
      End Get
      Set(ByVal value As Boolean)
         m_CreateDocket = value
      End Set
   End Property

   Public Property CreateInvoice() As Boolean
      Get
         Return m_CreateInvoice
      End Get
      Set(ByVal value As Boolean)
         m_CreateInvoice = value
      End Set
   End Property

   Public Property DocketAlertEmailTo() As String
      Get
         Return m_DocketAlertEmailTo
      End Get
      Set(ByVal value As String)
         m_DocketAlertEmailTo = value
      End Set
   End Property

   Public Property CCDocket() As Boolean
      Get
         Return m_CCDocket
      End Get
      Set(ByVal value As Boolean)
         m_CCDocket = value
      End Set
   End Property

   Public Property SMSOperator() As Boolean
      Get
         Return m_SMSOperator
      End Get
      Set(ByVal value As Boolean)
         m_SMSOperator = value
      End Set
   End Property

   Public Property PreStartedRequired() As Boolean
      Get
         Return m_PreStartedRequired
      End Get
      Set(ByVal value As Boolean)
         m_PreStartedRequired = value
      End Set
   End Property

   Public Property DBYDRequired() As Boolean
      Get
         Return m_DBYDRequired
      End Get
      Set(ByVal value As Boolean)
         m_DBYDRequired = value
      End Set
   End Property

   Public Property ShowInternalJobNumber() As Boolean
      Get
         Return m_ShowInternalJobNumber
      End Get
      Set(ByVal value As Boolean)
         m_ShowInternalJobNumber = value
      End Set
   End Property

   Public Property AllowAvailabilty() As Boolean
      Get
         Return m_AllowAvailabilty
      End Get
      Set(ByVal value As Boolean)
         m_AllowAvailabilty = value
      End Set
   End Property

   Public Property AllowMachineRequest() As Boolean
      Get
         Return m_AllowMachineRequest
      End Get
      Set(ByVal value As Boolean)
         m_AllowMachineRequest = value
      End Set
   End Property

   ''' <summary>
   ''' The column behind this value is written by the usedepottime argument of
   ''' saveWebSetting_General and read back by the DataRow constructor.
   ''' </summary>
   Public Property useDepotTime() As Boolean
      Get
         Return m_UseDepotTime
      End Get
      Set(ByVal value As Boolean)
         m_UseDepotTime = value
      End Set
   End Property
#End Region 'Properties

   ''' <summary>
   ''' Reads DocketTerms from the first row of an unfiltered select. There is no Try, so errors
   ''' propagate.
   ''' </summary>
   Public Shared Function selectWebDocketTerm() As String
      Dim Ds As DataSet
      ' There is no ORDER BY, so with several rows the first one returned is used.
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select DocketTerms from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         ' Concatenating with "" turns DBNull into an empty string. An empty table also gives
         ' String.Empty, so when no error is thrown the caller gets a string, never Nothing.
         Return Ds.Tables(0).Rows(0)("DocketTerms") & ""
      Else
         Return String.Empty
      End If
   End Function

   ''' <summary>
   ''' Writes DocketTerms into every row of websetting, because the UPDATE has no WHERE.
   ''' </summary>
   Public Shared Sub saveWebSetting_DocketTerm(ByVal DocketTerms As String)
      Dim Params(1) As SqlParameter
      ' NVarChar without a size lets SqlClient size the parameter from the text passed in.
      Params(0) = New SqlParameter("@DocketTerms", SqlDbType.NVarChar)
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = DocketTerms

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update websetting set DocketTerms=@DocketTerms ", Params)
   End Sub

   ''' <summary>
   ''' Same pattern as selectWebDocketTerm for the DBYDTerms column: both DBNull and an empty table
   ''' come back as an empty string.
   ''' </summary>
   Public Shared Function selectWebDocket_DBYDTerms() As String
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select DBYDTerms from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)("DBYDTerms") & ""
      Else
         Return String.Empty
      End If
   End Function

   ''' <summary>
   ''' Counterpart of saveWebSetting_DocketTerm for DBYDTerms, again applied to every row.
   ''' </summary>
   Public Shared Sub saveWebSetting_DBYDTerms(ByVal DBYDTerms As String)
      Dim Params(1) As SqlParameter
      Params(0) = New SqlParameter("@DBYDTerms", SqlDbType.NVarChar)
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = DBYDTerms

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update websetting set DBYDTerms=@DBYDTerms ", Params)
   End Sub

   ''' <summary>
   ''' Returns the first row holding the SMS signature columns, or Nothing for an empty table. The
   ''' caller reads SignatureSMS_Content and SignatureSMS_From by name and must handle DBNull
   ''' itself. These columns are written by saveWebSetting_Signature_SMS.
   ''' </summary>
   Public Shared Function selectWebDocket_Signature_SMS() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select SignatureSMS_Content, SignatureSMS_From from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Email counterpart of the SMS reader. The returned row holds SignatureEmail_UserID,
   ''' SignatureEmail_Subject and SignatureEmail_Content, saved by saveWebSetting_Signature_Email,
   ''' and the method returns Nothing when the table is empty.
   ''' </summary>
   Public Shared Function selectWebDocket_Signature_Email() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select SignatureEmail_UserID, SignatureEmail_Subject, SignatureEmail_Content from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Returns isCreateNotification and NotificationUsers from the first row, the pair saved by
   ''' saveWebSetting_Notification_Job and by the insert and update procedures. It returns Nothing
   ''' when there are no rows.
   ''' </summary>
   Public Shared Function selectWebDocket_Notification_Job() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select isCreateNotification ,NotificationUsers from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Returns the three pay-per-docket notification columns written by
   ''' saveWebSetting_Notification_Payperdocket. These columns are not in the argument lists of the
   ''' insert or update procedures.
   ''' </summary>
   Public Shared Function selectWebDocket_Notification_PayPerDocket() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select IsCreatePayPerDocketNotification ,PayPerDocketNotificationUsers, PayPerDocketCheckpoints from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Returns the prestart notification flag and user list, saved by
   ''' saveWebSetting_Notification_PreStart or by the procedure-based insert and update.
   ''' </summary>
   Public Shared Function selectWebDocket_Notification_Prestart() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select isCreatePrestartNotification, PrestartNotificationUsers from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
   End Function


   ''' <summary>
   ''' Returns the timesheet-image notification columns saved by
   ''' saveWebSetting_Notification_TimesheetImage, or Nothing for an empty table.
   ''' </summary>
   Public Shared Function selectWebDocket_Notification_TimesheetImage() As DataRow
      Dim Ds As DataSet
      Ds = SqlHelper.ExecuteDataset (Utils.ConnectionString, CommandType.Text, "select IsTimesheetImageNotification, TimesheetImageNotificationUsers from websetting",Nothing)
      If Ds.Tables(0).Rows.Count > 0 Then
         Return Ds.Tables(0).Rows(0)
      Else
         Return Nothing
      End If
	End Function


    Public Shared Sub saveWebSetting_General(ByVal PreStartedRequired As Boolean, ByVal DBYDRequired As Boolean, ByVal usePreStartCommentBox As Boolean, ByVal UseBookingIdForDocketNumber As Boolean, ByVal DocketPrefix As String, ByVal ShowTimeSheets As Boolean, ByVal isShowEquipment As Boolean, ByVal isAllowSignatureRequest As Boolean, ByVal SignatureRequestTimeout As Integer, ByVal AllowChangeOperator As Boolean, ByVal TipMaterialRequired As Boolean, ByVal AttachmentRequired As Boolean, ByVal ShowForms As Boolean, ByVal FormsFolderID As String, ByVal BackupLocation1 As String, ByVal BackupLocation2 As String, ByVal DocketAlertEmailTo As String, ByVal TollRequired As Boolean, ByVal PreStartMachineHoursMandatory As Boolean, ByVal TimesheetDescriptionMandatory As Boolean, ByVal LunchSelector As Integer, ByVal usedepottime As Boolean, ByVal lockPONumber As Boolean, ByVal hideCrewAndAssets As Integer, ByVal hideTolls As Integer, ByVal hideWHS As Integer, ByVal RestrictCartageMaterialsToJob As Integer, ByVal TimesheetClockOnDisabled As Integer)

        ' There are 28 slots, indexes 0 to 27, matched one to one with the SET list built in
        ' strSql.
        Dim Params(27) As SqlParameter

        Params(0) = New SqlParameter("@PreStartedRequired", SqlDbType.Bit)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = PreStartedRequired

        Params(1) = New SqlParameter("@DBYDRequired", SqlDbType.Bit)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = DBYDRequired

        Params(2) = New SqlParameter("@usePreStartCommentBox", SqlDbType.Bit)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = usePreStartCommentBox

        Params(3) = New SqlParameter("@UseBookingIdForDocketNumber", SqlDbType.Bit)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = UseBookingIdForDocketNumber

        ' Size 5 caps the prefix that is sent; for example, "ABCDEFG" is sent as "ABCDE".
        Params(4) = New SqlParameter("@DocketPrefix", SqlDbType.VarChar, 5)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = DocketPrefix

        Params(5) = New SqlParameter("@ShowTimeSheets", SqlDbType.Bit)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = ShowTimeSheets

        Params(6) = New SqlParameter("@isShowEquipment", SqlDbType.Bit)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = isShowEquipment

        Params(7) = New SqlParameter("@isAllowSignatureRequest", SqlDbType.Bit)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = isAllowSignatureRequest

        ' Sent as Int here, so the full Integer range passes this parameter; the procedure-based
        ' insert and update send the same value as SmallInt.
        Params(8) = New SqlParameter("@SignatureRequestTimeout", SqlDbType.Int)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = SignatureRequestTimeout

        Params(9) = New SqlParameter("@AllowChangeOperator", SqlDbType.Bit)
        Params(9).Direction = ParameterDirection.Input
        Params(9).Value = AllowChangeOperator

        Params(10) = New SqlParameter("@TipMaterialRequired", SqlDbType.Bit)
        Params(10).Direction = ParameterDirection.Input
        Params(10).Value = TipMaterialRequired

        Params(11) = New SqlParameter("@AttachmentRequired", SqlDbType.Bit)
        Params(11).Direction = ParameterDirection.Input
        Params(11).Value = AttachmentRequired

        Params(12) = New SqlParameter("@ShowForms", SqlDbType.Bit)
        Params(12).Direction = ParameterDirection.Input
        Params(12).Value = ShowForms

        ' No size is given, so the folder id is sent at full length. isAllowForms treats a blank
        ' value as forms turned off.
        Params(13) = New SqlParameter("@FormsFolderID", SqlDbType.VarChar)
        Params(13).Direction = ParameterDirection.Input
        Params(13).Value = FormsFolderID

        Params(14) = New SqlParameter("@BackupLocation1", SqlDbType.VarChar, 255)
        Params(14).Direction = ParameterDirection.Input
        Params(14).Value = BackupLocation1

        Params(15) = New SqlParameter("@BackupLocation2", SqlDbType.VarChar, 255)
        Params(15).Direction = ParameterDirection.Input
        Params(15).Value = BackupLocation2

        ' VarChar with Size 50 sends at most 50 characters of the address list.
        Params(16) = New SqlParameter("@DocketAlertEmailTo", SqlDbType.VarChar, 50)
        Params(16).Direction = ParameterDirection.Input
        Params(16).Value = DocketAlertEmailTo

        Params(17) = New SqlParameter("@TollRequired", SqlDbType.Bit)
        Params(17).Direction = ParameterDirection.Input
        Params(17).Value = TollRequired

        Params(18) = New SqlParameter("@PreStartMachineHoursMandatory", SqlDbType.Bit)
        Params(18).Direction = ParameterDirection.Input
        Params(18).Value = PreStartMachineHoursMandatory

        Params(19) = New SqlParameter("@TimesheetDescriptionMandatory", SqlDbType.Bit)
        Params(19).Direction = ParameterDirection.Input
        Params(19).Value = TimesheetDescriptionMandatory


        ' LunchSelector and the later hideCrewAndAssets, hideTolls, hideWHS,
        ' RestrictCartageMaterialsToJob and TimesheetClockOnDisabled values are Integer arguments
        ' sent as SmallInt. Each must fit -32768 to 32767.
        Params(20) = New SqlParameter("@LunchSelector", SqlDbType.SmallInt)
        Params(20).Direction = ParameterDirection.Input
        Params(20).Value = LunchSelector

        Params(21) = New SqlParameter("@usedepottime", SqlDbType.Bit)
        Params(21).Direction = ParameterDirection.Input
        Params(21).Value = usedepottime

        Params(22) = New SqlParameter("@lockPONumber", SqlDbType.Bit)
        Params(22).Direction = ParameterDirection.Input
        Params(22).Value = lockPONumber

        Params(23) = New SqlParameter("@hideCrewAndAssets", SqlDbType.SmallInt)
        Params(23).Direction = ParameterDirection.Input
        Params(23).Value = hideCrewAndAssets

        Params(24) = New SqlParameter("@hideTolls", SqlDbType.SmallInt)
        Params(24).Direction = ParameterDirection.Input
        Params(24).Value = hideTolls

        Params(25) = New SqlParameter("@hideWHS", SqlDbType.SmallInt)
        Params(25).Direction = ParameterDirection.Input
        Params(25).Value = hideWHS

        Params(26) = New SqlParameter("@RestrictCartageMaterialsToJob", SqlDbType.SmallInt)
        Params(26).Direction = ParameterDirection.Input
        Params(26).Value = RestrictCartageMaterialsToJob

        Params(27) = New SqlParameter("@TimesheetClockOnDisabled", SqlDbType.SmallInt)
        Params(27).Direction = ParameterDirection.Input
        Params(27).Value = TimesheetClockOnDisabled

        ' Each fragment after the first starts with a comma and ends with a space, so the pieces
        ' join into one valid SET list, and a new column must follow the same pattern. The
        ' statement has no WHERE, so every row gets the same values.
        Dim strSql As String = "update websetting set  "
        strSql += "PreStartedRequired = @PreStartedRequired, DBYDRequired=@DBYDRequired "
        strSql += ",usePreStartCommentBox = @usePreStartCommentBox, UseBookingIdForDocketNumber=@UseBookingIdForDocketNumber "
        strSql += ",DocketPrefix = @DocketPrefix, ShowTimeSheets=@ShowTimeSheets "
        strSql += ",isShowEquipment = @isShowEquipment, isAllowSignatureRequest=@isAllowSignatureRequest "
        strSql += ",SignatureRequestTimeout = @SignatureRequestTimeout, AllowChangeOperator=@AllowChangeOperator "
        strSql += ",TipMaterialRequired = @TipMaterialRequired, AttachmentRequired=@AttachmentRequired "
        strSql += ",ShowForms = @ShowForms, FormsFolderID=@FormsFolderID "
        strSql += ",BackupLocation1 = @BackupLocation1, BackupLocation2=@BackupLocation2 "
        strSql += ",DocketAlertEmailTo = @DocketAlertEmailTo, TollRequired = @TollRequired "
        strSql += ",PreStartMachineHoursMandatory = @PreStartMachineHoursMandatory "
        strSql += ",TimesheetDescriptionMandatory = @TimesheetDescriptionMandatory "
        strSql += ",LunchSelector = @LunchSelector "
        strSql += ",usedepottime = @usedepottime "
        strSql += ",lockPONumber = @lockPONumber "
        strSql += ",hideCrewAndAssets = @hideCrewAndAssets "
        strSql += ",hideTolls = @hideTolls "
        strSql += ",hideWHS = @hideWHS "
        strSql += ",RestrictCartageMaterialsToJob = @RestrictCartageMaterialsToJob "
        strSql += ",TimesheetClockOnDisabled = @TimesheetClockOnDisabled "

        ' The affected-row count is discarded, so an empty table gives no error and no change.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

    End Sub

   ''' <summary>
   ''' Saves the SMS signature sender and text into every row and returns 0 whenever no exception is
   ''' thrown. The sender is capped at 50 characters by the parameter size.
   ''' </summary>
   Public Shared Function saveWebSetting_Signature_SMS(ByVal SignatureSMS_From As String, ByVal SignatureSMS_Content As String) As Integer
      Dim Params(1) As SqlParameter
      Params(0) = New SqlParameter("@SignatureSMS_From", SqlDbType.VarChar , 50)
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = SignatureSMS_From

      Params(1) = New SqlParameter("@SignatureSMS_Content", SqlDbType.NVarChar )
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = SignatureSMS_Content

      Dim strSql As String = "update webSetting set  " 
      strSql += "SignatureSMS_From = @SignatureSMS_From, SignatureSMS_Content=@SignatureSMS_Content " 

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

      Return 0
   End Function

   ''' <summary>
   ''' Saves the email signature user id, subject and body into every row with one UPDATE, with the
   ''' three parameters filling Params(0) to Params(2). It returns 0 unless an exception propagates.
   ''' </summary>
   Public Shared Function saveWebSetting_Signature_Email(ByVal SignatureEmail_UserID As Integer, ByVal SignatureEmail_Subject As String, ByVal SignatureEmail_Content As String) As Integer
      Dim Params(2) As SqlParameter
      Params(0) = New SqlParameter("@SignatureEmail_UserID", SqlDbType.Int )
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = SignatureEmail_UserID

      Params(1) = New SqlParameter("@SignatureEmail_Subject", SqlDbType.VarChar )
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = SignatureEmail_Subject

      Params(2) = New SqlParameter("@SignatureEmail_Content", SqlDbType.NVarChar )
      Params(2).Direction = ParameterDirection.Input
      Params(2).Value = SignatureEmail_Content

      Dim strSql As String = "update webSetting set  " 
      strSql += "SignatureEmail_UserID = @SignatureEmail_UserID, SignatureEmail_Subject=@SignatureEmail_Subject " 
      strSql += ",SignatureEmail_Content = @SignatureEmail_Content  " 

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

      Return 0
   End Function

   ''' <summary>
   ''' Sets the job notification flag and the NotificationUsers list, capped at 255 characters,
   ''' across every row. It returns 0 unless an error propagates.
   ''' </summary>
   Public Shared Function saveWebSetting_Notification_Job(ByVal isCreateNotification As Boolean,ByVal NotificationUsers As String) As Integer
      Dim Params(1) As SqlParameter
      Params(0) = New SqlParameter("@isCreateNotification", SqlDbType.Bit )
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = isCreateNotification

      Params(1) = New SqlParameter("@NotificationUsers", SqlDbType.VarChar, 255)
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = NotificationUsers

      Dim strSql As String = "update webSetting set  " 
      strSql += "isCreateNotification = @isCreateNotification, NotificationUsers=@NotificationUsers " 

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

      Return 0
   End Function

   ''' <summary>
   ''' Saves the pay-per-docket notification flag, the user list (up to 255 characters) and the
   ''' checkpoints (no size cap on the parameter) in every row.
   ''' selectWebDocket_Notification_PayPerDocket reads them back.
   ''' </summary>
   Public Shared Function saveWebSetting_Notification_Payperdocket(ByVal IsCreatePayPerDocketNotification As Boolean, ByVal PayPerDocketNotificationUsers As String, ByVal PayPerDocketCheckpoints As String) As Integer
      Dim Params(2) As SqlParameter
      Params(0) = New SqlParameter("@IsCreatePayPerDocketNotification", SqlDbType.Bit )
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = IsCreatePayPerDocketNotification

      Params(1) = New SqlParameter("@PayPerDocketNotificationUsers", SqlDbType.VarChar, 255)
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = PayPerDocketNotificationUsers

      Params(2) = New SqlParameter("@PayPerDocketCheckpoints", SqlDbType.VarChar)
      Params(2).Direction = ParameterDirection.Input
      Params(2).Value = PayPerDocketCheckpoints

        Dim strSql As String = "update webSetting set  "
      strSql += "IsCreatePayPerDocketNotification = @IsCreatePayPerDocketNotification, PayPerDocketNotificationUsers=@PayPerDocketNotificationUsers "
      ' This fragment has no trailing space. That works because it is the last fragment, but
      ' anything appended after it needs a leading space.
      strSql += ",PayPerDocketCheckpoints=@PayPerDocketCheckpoints"

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

      Return 0
   End Function

   ''' <summary>
   ''' Saves the prestart notification flag and user list in every row; the procedure-based insert
   ''' and update set the same columns. It returns 0 unless an error propagates.
   ''' </summary>
   Public Shared Function saveWebSetting_Notification_PreStart(ByVal isCreatePrestartNotification As Boolean,ByVal PrestartNotificationUsers As String) As Integer
      Dim Params(1) As SqlParameter
      Params(0) = New SqlParameter("@isCreatePrestartNotification", SqlDbType.Bit )
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = isCreatePrestartNotification

      Params(1) = New SqlParameter("@PrestartNotificationUsers", SqlDbType.VarChar, 255)
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = PrestartNotificationUsers

      Dim strSql As String = "update webSetting set  " 
      strSql += "isCreatePrestartNotification = @isCreatePrestartNotification, PrestartNotificationUsers=@PrestartNotificationUsers " 

      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

      Return 0
   End Function

	''' <summary>
	''' Saves the timesheet-image notification flag and users (up to 255 characters) into every row,
	''' to be read back by selectWebDocket_Notification_TimesheetImage. It returns 0 unless an error
	''' propagates.
	''' </summary>
	Public Shared Function saveWebSetting_Notification_TimesheetImage(ByVal IsTimesheetImageNotification As Boolean, ByVal TimesheetImageNotificationUsers As String) As Integer
		Dim Params(1) As SqlParameter
		Params(0) = New SqlParameter("@IsTimesheetImageNotification", SqlDbType.Bit)
		Params(0).Direction = ParameterDirection.Input
		Params(0).Value = IsTimesheetImageNotification

		Params(1) = New SqlParameter("@TimesheetImageNotificationUsers", SqlDbType.VarChar, 255)
		Params(1).Direction = ParameterDirection.Input
		Params(1).Value = TimesheetImageNotificationUsers

		Dim strSql As String = "update webSetting set  "
		strSql += "IsTimesheetImageNotification = @IsTimesheetImageNotification, TimesheetImageNotificationUsers=@TimesheetImageNotificationUsers "

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSql, Params)

		Return 0
	End Function
#End Region 'Methods
End Class 

End Namespace
