' Maps rows of the Attachment table to in-memory objects and wraps the table's stored procedures
' for select, insert, update and delete, plus one inline SQL statement that changes display order.
' Each shared method builds a SqlParameter array and runs it through SqlHelper against
' Utils.ConnectionString. The select methods create instances through the DataRow constructor, so
' the columns the procedures return must match the names read there. Except UpdateOrd, every
' method catches exceptions, logs them with LogError.Write and returns Nothing or -1 instead of
' rethrowing. UpdateVer holds row version bytes: insert returns them to the caller, and update and
' delete send them back, so callers should hold on to the latest value.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Attachment
    Private m_AttachmentID As Int32 = 0
    Private m_AttachmentName As String = ""
    Private m_Abbreviation As String = ""
    Private m_DisplayOrder As Int32 = 0
    Private m_HasSizes As Boolean = False
    Private m_LastUpdated As DateTime = Date.MinValue
    Private m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Row version bytes from the UpdateVer column; Nothing until a row is loaded or a value is
    ''' assigned.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
    Private m_AttShowInWeb As Boolean = False
    Private m_ExcludeFromPricing As Boolean = False
    ''' <summary>
    ''' Stays 0 when the column is null, and insert and update send any value of 0 or below as
    ''' DBNull, so a null unit keeps its null value across a load and save.
    ''' </summary>
    Public Property UOMId As Integer
    Public Sub New()   'Initializes variables to default values when an object is instantiated
    End Sub
    ''' <summary>
    ''' Copies every argument into its field as given, with no checks and no database access.
    ''' </summary>
    Public Sub New(ByVal AttachmentID As Int32, ByVal AttachmentName As String, ByVal Abbreviation As String, ByVal DisplayOrder As Int32, ByVal HasSizes As Boolean, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Int32, ByVal UpdateVer As Byte(), ByVal ExcludeFromPricing As Boolean, ByVal AttShowInWeb As Boolean, ByVal UOMId As Integer)
      Me.UOMId = UOMId
      m_AttachmentID = AttachmentID
      m_AttachmentName = AttachmentName
      m_Abbreviation = Abbreviation
      m_DisplayOrder = DisplayOrder
      m_HasSizes = HasSizes
      m_LastUpdated = LastUpdated
      m_UpdatedBy = UpdatedBy
      m_UpdateVer = UpdateVer
      m_ExcludeFromPricing = ExcludeFromPricing
      m_AttShowInWeb = AttShowInWeb
    End Sub
    ''' <summary>
    ''' The row must contain every column named here. AttachmentID, AttachmentName, Abbreviation,
    ''' HasSizes, LastUpdated, UpdatedBy and UpdateVer are read without null checks, so a DBNull in
    ''' any of them throws a cast exception, which the select methods catch and log.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)   'Initializes variables and values from a row from the database for the given class.
      m_AttachmentID = Data("AttachmentID")
      m_AttachmentName = Data("AttachmentName")
      m_Abbreviation = Data("Abbreviation")
      ' A null DisplayOrder leaves the field at its default of 0.
      If Not TypeOf (Data("DisplayOrder")) Is DBNull Then
        m_DisplayOrder = Data("DisplayOrder")
      End If
      m_HasSizes = Data("HasSizes")
      m_LastUpdated = Data("LastUpdated")
      m_UpdatedBy = Data("UpdatedBy")
      m_UpdateVer = Data("UpdateVer")
      If Not System.DBNull.Value.Equals(Data("ExcludeFromPricing")) Then
        m_ExcludeFromPricing = CType(Data("ExcludeFromPricing"), Boolean)
      Else
        ' Nothing assigned to a Boolean is False, so a null column cannot be told apart from a
        ' stored false.
        m_ExcludeFromPricing = Nothing
      End If
      If Not System.DBNull.Value.Equals(Data("AttShowInWeb")) Then
        m_AttShowInWeb = CType(Data("AttShowInWeb"), Boolean)
      Else
        m_AttShowInWeb = Nothing
      End If
      ' Nothing assigned to an Integer is 0, so a null UOMId ends up as 0, the value insert and
      ' update turn back into DBNull.
      UOMId = Nothing
      If Not System.DBNull.Value.Equals(Data("UOMId")) Then
        UOMId = CType(Data("UOMId"), Int32)
      End If
    End Sub
    ''' <summary>
    ''' Uses inline parameterized SQL instead of a stored procedure. The id is sent as BigInt and
    ''' compared to AttachmentID. There is no Try block, so database errors reach the caller, and
    ''' nothing reports whether a row matched.
    ''' </summary>
    Public Shared Sub UpdateOrd(ByVal displayOrder As Int32, ByVal id As Int64)
      Dim Params(1) As SqlParameter
      Params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      Params(0).Direction = ParameterDirection.Input
      Params(0).Value = id
      Params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
      Params(1).Direction = ParameterDirection.Input
      Params(1).Value = displayOrder
      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [Attachment] set displayOrder=@displayOrder where AttachmentID=@Id", Params)
    End Sub
    ''' <summary>
    ''' Returns the raw DataSet, or Nothing after logging a failure, so callers must check for
    ''' Nothing. The typed Nothing selects the SqlHelper overload that takes a parameter array, here
    ''' with no parameters.
    ''' </summary>
    Public Shared Function SelectAllAttachment() As DataSet  'Returns all rows from a table in a database
      Try
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_SelectAll", CType(Nothing, SqlParameter()))
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return Nothing
    End Function


    ''' <summary>
    ''' An empty result gives an empty list. Nothing comes back only on an exception, and a single
    ''' row that fails the DataRow constructor throws away the whole list.
    ''' </summary>
    Public Shared Function SelectAllAsListAttachment() As List(Of Attachment)
      Dim reader As DataSet
      Dim list As List(Of Attachment) = New List(Of Attachment)
      Dim obj As Attachment
      Try
        reader = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_SelectAll", CType(Nothing, SqlParameter()))
        ' Only the first table of the DataSet is read. Any other tables returned are ignored.
        For Each dr As DataRow In reader.Tables(0).Rows
          obj = New Attachment(dr)
          list.Add(obj)
        Next
        Return list
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return Nothing
    End Function

    ''' <summary>
    ''' Same flow as SelectAllAsListAttachment, but the procedure gets the machine ID. The size
    ''' argument of 0 has no effect for an Int parameter.
    ''' </summary>
    Public Shared Function SelectAllAsListAttachmentByMachine(ByVal MachineID As Int32) As List(Of Attachment)
      Dim reader As DataSet
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = MachineID
      Dim list As List(Of Attachment) = New List(Of Attachment)
      Dim obj As Attachment

      Try
        reader = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_SelectAll_ByMachine", params)
        For Each dr As DataRow In reader.Tables(0).Rows
          obj = New Attachment(dr)
          list.Add(obj)
        Next
        Return list
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing both when no row matches and when an error is logged, so callers cannot tell
    ''' the two apart. If the procedure returns several rows, only the first is used.
    ''' </summary>
    Public Shared Function SelectAttachment(ByVal AttachmentID As Int32) As Attachment  'Returns a row from a table in a database
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = AttachmentID
      Try
        Dim reader As DataSet
        reader = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_Select", params)
        If reader Is Nothing Then
          Return Nothing
        End If
        If reader.Tables.Count < 1 Then
          Return Nothing
        End If
        If reader.Tables(0).Rows.Count < 1 Then
          Return Nothing
        End If
        Return New Attachment(reader.Tables(0).Rows(0))
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return Nothing
    End Function
    ''' <summary>
    ''' Returns 0 as soon as ExecuteScalar finishes without throwing, whatever the procedure did.
    ''' The scalar result is thrown away, so an update that touched no rows still reports 0.
    ''' </summary>
    Public Shared Function UpdateAttachment(ByVal AttachmentID As Int32, ByVal AttachmentName As String, ByVal Abbreviation As String, ByVal DisplayOrder As Int32, ByVal HasSizes As Boolean, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Int32, ByVal UpdateVer() As Byte, ByVal ExcludeFromPricing As Boolean, ByVal AttShowInWeb As Boolean, ByVal UOMId As Integer) As Int32   'Returns 0 if successful and -1 if failed
      Dim params(10) As SqlParameter
      params(0) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = AttachmentID
      params(1) = New SqlParameter("@AttachmentName", SqlDbType.NVarChar, 255)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = AttachmentName
      params(2) = New SqlParameter("@Abbreviation", SqlDbType.NVarChar, 20)
      params(2).Direction = ParameterDirection.Input
      params(2).Value = Abbreviation
      params(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
      params(3).Direction = ParameterDirection.Input
      params(3).Value = DisplayOrder
      params(4) = New SqlParameter("@HasSizes", SqlDbType.Bit, 0)
      params(4).Direction = ParameterDirection.Input
      params(4).Value = HasSizes
      params(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
      params(5).Direction = ParameterDirection.Input
      params(5).Value = LastUpdated
      params(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
      params(6).Direction = ParameterDirection.Input
      params(6).Value = UpdatedBy
      ' A Timestamp (rowversion) value is 8 bytes, and the same size is used for delete and
      ' insert.
      params(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      params(7).Direction = ParameterDirection.Input
      params(7).Value = UpdateVer
      params(8) = New SqlParameter("@ExcludeFromPricing", SqlDbType.Bit)
      params(8).Direction = ParameterDirection.Input
      params(8).Value = ExcludeFromPricing
      params(9) = New SqlParameter("@AttShowInWeb", SqlDbType.Bit)
      params(9).Direction = ParameterDirection.Input
      params(9).Value = AttShowInWeb
      params(10) = New SqlParameter("@UOMID", SqlDbType.Int)
      params(10).Direction = ParameterDirection.Input
      ' For example, UOMId 5 is sent as 5, while 0 or -1 is sent as DBNull.Value.
      If UOMId > 0 Then
        params(10).Value = UOMId
      Else
        params(10).Value = DBNull.Value
      End If

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_Update", params)
        Return 0
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return -1
    End Function
    ''' <summary>
    ''' Sends the key and the row version bytes the caller last held. As with update, 0 means only
    ''' that no exception was raised.
    ''' </summary>
    Public Shared Function DeleteAttachment(ByVal AttachmentID As Int32, ByVal UpdateVer() As Byte) As Int32   'Returns 0 if successful and -1 if failed
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = AttachmentID
      params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = UpdateVer
      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_Delete", params)
        Return 0
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return -1
    End Function
    ''' <summary>
    ''' UpdateVer and AttachmentID are ByRef. On success they hold the values the procedure wrote to
    ''' its InputOutput parameters; on failure they keep the values passed in.
    ''' </summary>
    Public Shared Function InsertAttachment(ByVal AttachmentName As String, ByVal Abbreviation As String, ByVal DisplayOrder As Int32, ByVal HasSizes As Boolean, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Int32, ByRef UpdateVer() As Byte, ByRef AttachmentID As Int32, ByVal ExcludeFromPricing As Boolean, ByVal AttShowInWeb As Boolean, ByVal UOMId As Integer) As Int32   'Returns 0 if successful and -1 if failed
      Dim params(10) As SqlParameter
      params(0) = New SqlParameter("@AttachmentName", SqlDbType.NVarChar, 255)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = AttachmentName
      params(1) = New SqlParameter("@Abbreviation", SqlDbType.NVarChar, 20)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = Abbreviation
      params(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
      params(2).Direction = ParameterDirection.Input
      params(2).Value = DisplayOrder
      params(3) = New SqlParameter("@HasSizes", SqlDbType.Bit, 0)
      params(3).Direction = ParameterDirection.Input
      params(3).Value = HasSizes
      params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
      params(4).Direction = ParameterDirection.Input
      params(4).Value = LastUpdated
      params(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
      params(5).Direction = ParameterDirection.Input
      params(5).Value = UpdatedBy
      params(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      ' InputOutput lets the procedure hand back the new row version through this parameter after
      ' the insert.
      params(6).Direction = ParameterDirection.InputOutput
      params(6).Value = UpdateVer
      params(7) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
      params(7).Direction = ParameterDirection.InputOutput
      params(7).Value = AttachmentID
      params(8) = New SqlParameter("@ExcludeFromPricing", SqlDbType.Bit)
      params(8).Direction = ParameterDirection.Input
      params(8).Value = ExcludeFromPricing
      params(9) = New SqlParameter("@AttShowInWeb", SqlDbType.Bit)
      params(9).Direction = ParameterDirection.Input
      params(9).Value = AttShowInWeb
      params(10) = New SqlParameter("@UOMID", SqlDbType.Int)
      params(10).Direction = ParameterDirection.Input
      If UOMId > 0 Then
        params(10).Value = UOMId
      Else
        params(10).Value = DBNull.Value
      End If

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Attachment_Insert", params)
        ' The output values can only be read after execution completes. If the call throws, these
        ' lines are skipped and the ByRef arguments keep their incoming values.
        UpdateVer = CType(params(6).Value, Byte())
        ' Holds the key the procedure assigned. A caller that passes 0 gets the new ID here.
        AttachmentID = CType(params(7).Value, Int32)
        Return 0
      Catch ex As Exception
        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
      End Try
      Return -1
    End Function
    Public Property AttachmentID() As Int32  'Returns or assigns the value in the respective private variable
      Get
        Return m_AttachmentID
      End Get
      Set(ByVal Value As Int32)
        m_AttachmentID = Value
      End Set
    End Property
    Public Property ExcludeFromPricing() As Boolean
      Get
        Return m_ExcludeFromPricing
      End Get
      Set(ByVal Value As Boolean)
        m_ExcludeFromPricing = Value
      End Set
    End Property
    Public Property AttShowInWeb() As Boolean
      Get
        Return m_AttShowInWeb
      End Get
      Set(ByVal Value As Boolean)
        m_AttShowInWeb = Value
      End Set
    End Property
    Public Property AttachmentName() As String  'Returns or assigns the value in the respective private variable
      Get
        Return m_AttachmentName
      End Get
      Set(ByVal Value As String)
        m_AttachmentName = Value
      End Set
    End Property
    Public Property Abbreviation() As String  'Returns or assigns the value in the respective private variable
      Get
        Return m_Abbreviation
      End Get
      Set(ByVal Value As String)
        m_Abbreviation = Value
      End Set
    End Property
    Public Property DisplayOrder() As Int32  'Returns or assigns the value in the respective private variable
      Get
        Return m_DisplayOrder
      End Get
      Set(ByVal Value As Int32)
        m_DisplayOrder = Value
      End Set
    End Property
    Public Property HasSizes() As Boolean  'Returns or assigns the value in the respective private variable
      Get
        Return m_HasSizes
      End Get
      Set(ByVal Value As Boolean)
        m_HasSizes = Value
      End Set
    End Property
    Public Property LastUpdated() As DateTime  'Returns or assigns the value in the respective private variable
      Get
        Return m_LastUpdated
      End Get
      Set(ByVal Value As DateTime)
        m_LastUpdated = Value
      End Set
    End Property
    Public Property UpdatedBy() As Int32  'Returns or assigns the value in the respective private variable
      Get
        Return m_UpdatedBy
      End Get
      Set(ByVal Value As Int32)
        m_UpdatedBy = Value
      End Set
    End Property
    ''' <summary>
    ''' Returns and stores the array reference itself with no copy, so changing the returned bytes
    ''' changes this object's row version.
    ''' </summary>
    Public Property UpdateVer() As Byte()  'Returns or assigns the value in the respective private variable
      Get
        Return m_UpdateVer
      End Get
      Set(ByVal Value As Byte())
        m_UpdateVer = Value
      End Set
    End Property
End Class
End Namespace
