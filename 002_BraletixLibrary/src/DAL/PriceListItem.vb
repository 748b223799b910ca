' Maps one PriceListItem table row to an object and wraps the stored procedures that read, delete
' and save such rows. Reads go through SqlHelper.ExecuteDataset, and each returned DataRow becomes
' an object through the DataRow constructor, so a renamed column must change there and in the
' procedures together. UpdateVer holds the row's timestamp bytes as read, and DeletePriceListItem
' sends them back as an 8-byte Timestamp parameter. The read and delete methods pass exceptions to
' LogError.Write and return Nothing or -1, while save lets exceptions reach its caller.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class PriceListItem

  Private m_PriceListItemID As Integer = 0
  Private m_PriceListID As Integer = 0
  Private m_MachineID As Integer = 0
  Private m_AttachmentID As Integer = 0
  Private m_DefaultPrice As Double = 0.0
  Private m_AccountItemID As String = ""
  Private m_UpdatedBy As Integer = 0
  ''' <summary>
  ''' Nothing for a Date field means Date.MinValue, the first moment of year 1, not a null value.
  ''' </summary>
  Private m_LastUpdated As Date = Nothing
  ''' <summary>
  ''' Stays Nothing until a constructor sets it, so a default-constructed object has no bytes to
  ''' pass to DeletePriceListItem.
  ''' </summary>
  Private m_UpdateVer As Byte() = Nothing
  Private m_PayRate As Double = 0.0
  ''' <summary>
  ''' With no initializer it still starts at 0, the default for Double.
  ''' </summary>
  Private m_MinHire As Double

  Public Property PriceListItemID() As Integer
    Get
      Return m_PriceListItemID
    End Get
    Set(ByVal Value As Integer)
      m_PriceListItemID = Value
    End Set
  End Property

  Public Property PriceListID() As Integer
    Get
      Return m_PriceListID
    End Get
    Set(ByVal Value As Integer)
      m_PriceListID = Value
    End Set
  End Property

  Public Property MachineID() As Integer
    Get
      Return m_MachineID
    End Get
    Set(ByVal Value As Integer)
      m_MachineID = Value
    End Set
  End Property

  Public Property AttachmentID() As Integer
    Get
      Return m_AttachmentID
    End Get
    Set(ByVal Value As Integer)
      m_AttachmentID = Value
    End Set
  End Property

  Public Property DefaultPrice() As Double
    Get
      Return m_DefaultPrice
    End Get
    Set(ByVal Value As Double)
      m_DefaultPrice = Value
    End Set
  End Property
  Public Property PayRate() As Double
    Get
      Return m_PayRate
    End Get
    Set(ByVal Value As Double)
      m_PayRate = Value
    End Set
  End Property
  Public Property MinHire() As Double
    Get
      Return m_MinHire
    End Get
    Set(ByVal Value As Double)
      m_MinHire = Value
    End Set
  End Property
    Public Property AccountItemID() As String
      Get
        Return m_AccountItemID
      End Get
      Set(ByVal Value As String)
        m_AccountItemID = Value
      End Set
    End Property

    Public Property UpdatedBy() As Integer
      Get
        Return m_UpdatedBy
      End Get
      Set(ByVal Value As Integer)
        m_UpdatedBy = Value
      End Set
    End Property

    Public Property LastUpdated() As Date
      Get
        Return m_LastUpdated
      End Get
      Set(ByVal Value As Date)
        m_LastUpdated = Value
      End Set
    End Property

    ''' <summary>
    ''' The getter and setter hand over the array reference itself, so changing its bytes changes
    ''' this object's value too.
    ''' </summary>
    Public Property UpdateVer() As Byte()
      Get
        Return m_UpdateVer
      End Get
      Set(ByVal Value As Byte())
        m_UpdateVer = Value
      End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument into its field with no checks; UpdateVer keeps the caller's array
    ''' reference.
    ''' </summary>
    Public Sub New(ByVal PriceListItemID As Integer, ByVal PriceListID As Integer, ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal DefaultPrice As Double, ByVal AccountItemID As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal PayRate As Double, ByVal MinHire As Double)
      m_PriceListItemID = PriceListItemID
      m_PriceListID = PriceListID
      m_MachineID = MachineID
      m_AttachmentID = AttachmentID
      m_DefaultPrice = DefaultPrice
      m_AccountItemID = AccountItemID
      m_UpdatedBy = UpdatedBy
      m_LastUpdated = LastUpdated
      m_UpdateVer = UpdateVer
      m_PayRate = PayRate
      m_MinHire = MinHire
    End Sub

    ''' <summary>
    ''' PriceListItemID, PriceListID, MachineID, AttachmentID, DefaultPrice, UpdatedBy, LastUpdated
    ''' and UpdateVer are read with no DBNull test, so a NULL in any of them throws
    ''' InvalidCastException. A missing column throws ArgumentException. Values go through
    ''' late-bound conversion, so a money value of 12.50 becomes the Double 12.5.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
      m_PriceListItemID = Data("PriceListItemID")
      m_PriceListID = Data("PriceListID")
      m_MachineID = Data("MachineID")
      m_AttachmentID = Data("AttachmentID")
      m_DefaultPrice = Data("DefaultPrice")
      ' A NULL AccountItemID leaves the "" set by the field initializer.
      If TypeOf Data("AccountItemID") Is DBNull = False Then
        m_AccountItemID = Data("AccountItemID")
      End If
      m_UpdatedBy = Data("UpdatedBy")
      m_LastUpdated = Data("LastUpdated")
      m_UpdateVer = Data("UpdateVer")
      ' Resetting to 0 first means a NULL PayRate reads as 0, and a caller cannot tell NULL apart
      ' from a stored 0. MinHire below works the same way.
      m_PayRate = 0
      If TypeOf Data("PayRate") Is DBNull = False Then
        m_PayRate = Data("PayRate")
      End If
      m_MinHire = 0
      If TypeOf Data("MinHire") Is DBNull = False Then
        m_MinHire = Data("MinHire")
      End If
    End Sub

    ''' <summary>
    ''' Returns the procedure's DataSet unchanged. If an exception occurs, it is logged and the
    ''' method returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllPriceListItem() As DataSet

      Try
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_SelectAll")
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing

    End Function

    ''' <summary>
    ''' Builds one object per row of the first table, so no rows gives an empty list. Any exception,
    ''' including one from the DataRow constructor for a NULL column, is logged and gives Nothing
    ''' rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListPriceListItem() As List(Of PriceListItem)
      Dim retList = New List(Of PriceListItem)
      Try
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_SelectAll")
        For Each dr As DataRow In ds.Tables(0).Rows
          retList.Add(New PriceListItem(dr))
        Next
        Return retList
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing in four cases the caller cannot tell apart: a null DataSet, no tables, no
    ''' rows, or a logged exception. If several rows come back, only the first is used.
    ''' </summary>
    Public Shared Function SelectPriceListItem(ByVal PriceListItemID As Integer) As PriceListItem

      Dim sqlParameters(0) As SqlClient.SqlParameter

      sqlParameters(0) = New SqlClient.SqlParameter("@PriceListItemID", SqlDbType.Int, 4)
      sqlParameters(0).Direction = ParameterDirection.Input
      sqlParameters(0).Value = PriceListItemID

      Try
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_Select", sqlParameters)
        If ds Is Nothing Then
          Return Nothing
        End If

        If ds.Tables.Count < 1 Then
          Return Nothing
        End If

        If ds.Tables(0).Rows.Count < 1 Then
          Return Nothing
        End If

        Return New PriceListItem(ds.Tables(0).Rows(0))
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing

    End Function

    ''' <summary>
    ''' Returns 0 whenever the procedure runs without throwing and ignores the scalar result, so a
    ''' call that removes no row still returns 0. An exception is logged and gives -1.
    ''' </summary>
    Public Shared Function DeletePriceListItem(ByVal PriceListItemID As Integer, ByVal UpdateVer() As Byte) As Integer

      Dim sqlParameters(1) As SqlClient.SqlParameter

      sqlParameters(0) = New SqlClient.SqlParameter("@PriceListItemID", SqlDbType.Int, 4)
      sqlParameters(0).Direction = ParameterDirection.Input
      sqlParameters(0).Value = PriceListItemID

      ' The bytes go as an 8-byte SQL Timestamp, and they pair with the UpdateVer column read by
      ' the DataRow constructor.
      sqlParameters(1) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      sqlParameters(1).Direction = ParameterDirection.Input
      sqlParameters(1).Value = UpdateVer

      Try
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PriceListItem_Delete", sqlParameters)
        Return 0
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return -1

    End Function
  ''' <summary>
  ''' Has no Try block, so a database error, an empty result or a Nothing AccountItemID throws to
  ''' the caller. The result is the Id column of the first row of the first result table, converted
  ''' to Integer; a returned row with Id 42 gives 42. No PriceListItemID is passed in, so the
  ''' procedure alone decides which row it writes.
  ''' </summary>
  Public Shared Function save(ByVal PriceListID As Integer, ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal DefaultPrice As Double, ByVal AccountItemID As String, ByVal UpdatedBy As Integer, ByVal PayRate As Double, ByVal MinHire As Double) As Integer
    Dim sqlParameters(7) As SqlClient.SqlParameter
    sqlParameters(0) = New SqlClient.SqlParameter("@PriceListID", SqlDbType.Int, 4)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = PriceListID
    sqlParameters(1) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int, 4)
    sqlParameters(1).Direction = ParameterDirection.Input
    sqlParameters(1).Value = MachineID
    sqlParameters(2) = New SqlClient.SqlParameter("@AttachmentID", SqlDbType.Int, 4)
    sqlParameters(2).Direction = ParameterDirection.Input
    sqlParameters(2).Value = AttachmentID
    sqlParameters(3) = New SqlClient.SqlParameter("@DefaultPrice", SqlDbType.Money, 8)
    sqlParameters(3).Direction = ParameterDirection.Input
    sqlParameters(3).Value = DefaultPrice
    sqlParameters(4) = New SqlClient.SqlParameter("@AccountItemID", SqlDbType.VarChar, 50)
    sqlParameters(4).Direction = ParameterDirection.Input
    ' Trim runs before the call, so leading and trailing spaces are never sent, and a Nothing
    ' value throws NullReferenceException here.
    sqlParameters(4).Value = AccountItemID.Trim
    sqlParameters(5) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
    sqlParameters(5).Direction = ParameterDirection.Input
    sqlParameters(5).Value = UpdatedBy
    sqlParameters(6) = New SqlClient.SqlParameter("@PayRate", SqlDbType.Decimal)
    sqlParameters(6).Direction = ParameterDirection.Input
    sqlParameters(6).Value = PayRate
    sqlParameters(7) = New SqlClient.SqlParameter("@MinHire", SqlDbType.Decimal)
    sqlParameters(7).Direction = ParameterDirection.Input
    sqlParameters(7).Value = MinHire

    Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_save", sqlParameters).Tables(0).Rows(0)("Id")
  End Function

End Class
End Namespace
