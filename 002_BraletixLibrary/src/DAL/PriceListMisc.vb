' Holds one PriceListMisc row and the database calls that list, look up, insert, update and delete
' such rows. Lookups build objects through the DataRow constructor, while SelectAllPriceListMisc
' returns the raw DataSet from inline SQL instead of a procedure. Error handling differs by
' method: SelectAllPriceListMisc, SelectPriceListMiscByName and SelectPriceListMisc let exceptions
' reach the caller, SelectAllAsListPriceListMisc discards them, and the update, delete and insert
' methods log them and return -1. InsertPriceListMisc returns the new key through a ByRef
' argument, and update and delete then take that key, with delete also taking the UpdateVer bytes
' read from the row.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' One extra charge item with a name, description, default price and default pay rate. Several methods
''' here catch errors and report failure only as Nothing or -1.
''' </summary>
Public Class PriceListMisc

  Private m_PriceListMiscID As Integer = 0
  Private m_Name As String = ""
  Private m_Description As String = ""
  Private m_DefaultPrice As Double = 0
  Private m_AccountItemID As String = ""
  Private m_UpdatedBy As Integer = 0
  ''' <summary>
  ''' Nothing for a Date field means Date.MinValue, not a null value.
  ''' </summary>
  Private m_LastUpdated As Date = Nothing
  Private m_UpdateVer As Byte() = Nothing
  Private m_DefaultPayRate As Double = 0

  Public Property PriceListMiscID() As Integer
    Get
      Return m_PriceListMiscID
    End Get
    Set(ByVal Value As Integer)
      m_PriceListMiscID = Value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      m_Name = Value
    End Set
  End Property

  Public Property Description() As String
    Get
      Return m_Description
    End Get
    Set(ByVal Value As String)
      m_Description = Value
    End Set
  End Property
  Public Property DefaultPayRate() As Double
    Get
      Return m_DefaultPayRate
    End Get
    Set(ByVal Value As Double)
      m_DefaultPayRate = Value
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
  Public Sub New(ByVal PriceListMiscID As Integer, ByVal Name As String, ByVal Description As String, ByVal DefaultPrice As Double, ByVal AccountItemID As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, DefaultPayRate As Double)
    m_PriceListMiscID = PriceListMiscID
    m_Name = Name
    m_Description = Description
    m_DefaultPrice = DefaultPrice
    m_AccountItemID = AccountItemID
    m_UpdatedBy = UpdatedBy
    m_LastUpdated = LastUpdated
    m_UpdateVer = UpdateVer
    m_DefaultPayRate = DefaultPayRate

  End Sub

  ''' <summary>
  ''' Only Description and DefaultPayRate are tested for DBNull. A NULL in PriceListMiscID, Name,
  ''' DefaultPrice, AccountItemID, UpdatedBy, LastUpdated or UpdateVer throws InvalidCastException,
  ''' so unlike PriceListItem, AccountItemID must be present here.
  ''' </summary>
  Public Sub New(ByVal Data As DataRow)
    m_PriceListMiscID = Data("PriceListMiscID")
    m_Name = Data("Name")
    ' A NULL Description leaves the "" from the field initializer.
    If TypeOf Data("Description") Is DBNull = False Then
      m_Description = Data("Description")
    End If
    m_DefaultPrice = Data("DefaultPrice")
    m_AccountItemID = Data("AccountItemID")
    m_UpdatedBy = Data("UpdatedBy")
    m_LastUpdated = Data("LastUpdated")
    m_UpdateVer = Data("UpdateVer")
    m_DefaultPayRate = 0
    ' DBNull.Value.Equals is the same test as the TypeOf check above, written another way. A NULL
    ' leaves the 0 set on the previous line, so a NULL reads the same as a stored 0.
    If Not DBNull.Value.Equals(Data("DefaultPayRate")) Then
      m_DefaultPayRate = Data("DefaultPayRate")
    End If
  End Sub

  Public Shared Function SelectAllPriceListMisc(ByVal PriceListMiscID As Integer) As DataSet

    Dim sqlParameters(0) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@ID", SqlDbType.VarChar)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = PriceListMiscID

    Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from PriceListMisc where PriceListMiscID=@ID or @ID=0 Order by Name", sqlParameters)

  End Function
  ''' <summary>
  ''' Builds one object per row of the first table. Any exception, including a NULL in a column the
  ''' DataRow constructor does not test, is caught and dropped without logging. The method then
  ''' returns Nothing rather than a partial list.
  ''' </summary>
  Public Shared Function SelectAllAsListPriceListMisc() As List(Of PriceListMisc)
    Dim retList = New List(Of PriceListMisc)
    Try
      Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListMisc_SelectAll")
      For Each dr As DataRow In ds.Tables(0).Rows
        retList.Add(New PriceListMisc(dr))
      Next
      Return retList
    Catch ex As Exception
    End Try

    Return Nothing

  End Function


  ''' <summary>
  ''' Matches Name exactly through inline SQL. It returns Nothing for a null DataSet, no tables or
  ''' no rows, and if names repeat, only the first returned row is used. There is no Try block, so a
  ''' database error throws to the caller.
  ''' </summary>
  Public Shared Function SelectPriceListMiscByName(ByVal Name As String) As PriceListMisc

    Dim sqlParameters(0) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = Name

      Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from PriceListMisc where Name=@Name", sqlParameters)
      If ds Is Nothing Then
    Return Nothing
      End If

      If ds.Tables.Count < 1 Then
    Return Nothing
      End If

      If ds.Tables(0).Rows.Count < 1 Then
    Return Nothing
      End If

      Return New PriceListMisc(ds.Tables(0).Rows(0))

  End Function
  ''' <summary>
  ''' Returns Nothing when no row matches. A failed call throws to the caller.
  ''' </summary>
  Public Shared Function SelectPriceListMisc(ByVal PriceListMiscID As Integer) As PriceListMisc

    Dim sqlParameters(0) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@PriceListMiscID", SqlDbType.Int, 0)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = PriceListMiscID

      ' Each check returns Nothing, so only a row that is really present reaches the constructor.
      Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListMisc_Select", sqlParameters)
      If ds Is Nothing Then
    Return Nothing
      End If

      If ds.Tables.Count < 1 Then
    Return Nothing
      End If

      If ds.Tables(0).Rows.Count < 1 Then
    Return Nothing
      End If

      Return New PriceListMisc(ds.Tables(0).Rows(0))

    Return Nothing

  End Function

  ''' <summary>
  ''' Returns 0 when the procedure runs without error and -1 when it throws. The exception is
  ''' logged, and the scalar result is not checked.
  ''' </summary>
  Public Shared Function UpdatePriceListMisc(ByVal PriceListMiscID As Integer, ByVal Name As String, ByVal Description As String, ByVal DefaultPrice As Double, ByVal AccountItemID As String, ByVal UpdatedBy As Integer, ByVal DefaultPayRate As Double) As Integer

    Dim sqlParameters(6) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@PriceListMiscID", SqlDbType.Int, 0)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = PriceListMiscID

    ' Name and Description are declared as NVarChar of 100 and 255 characters. Input values longer
    ' than the set Size are cut to that length before being sent.
    sqlParameters(1) = New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 100)
    sqlParameters(1).Direction = ParameterDirection.Input
    sqlParameters(1).Value = Name

    sqlParameters(2) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
    sqlParameters(2).Direction = ParameterDirection.Input
    sqlParameters(2).Value = Description

    sqlParameters(3) = New SqlClient.SqlParameter("@DefaultPrice", SqlDbType.Money, 0)
    sqlParameters(3).Direction = ParameterDirection.Input
    sqlParameters(3).Value = DefaultPrice

    sqlParameters(4) = New SqlClient.SqlParameter("@AccountItemID", SqlDbType.NVarChar, 50)
    sqlParameters(4).Direction = ParameterDirection.Input
    sqlParameters(4).Value = AccountItemID

    sqlParameters(5) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
    sqlParameters(5).Direction = ParameterDirection.Input
    sqlParameters(5).Value = UpdatedBy

    ' DefaultPayRate is sent as Decimal with no precision or scale set on the parameter.
    sqlParameters(6) = New SqlClient.SqlParameter("@DefaultPayRate", SqlDbType.Decimal)
    sqlParameters(6).Direction = ParameterDirection.Input
    sqlParameters(6).Value = DefaultPayRate

    Try
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PriceListMisc_Update", sqlParameters)
      Return 0
    Catch ex As Exception
      Errors.LogError.Write(ex)
    End Try

    Return -1

  End Function

  ''' <summary>
  ''' Returns 0 when the procedure runs without throwing and -1 after logging an exception, without
  ''' checking the scalar result. The bytes go as an 8-byte Timestamp and pair with the UpdateVer
  ''' read by the DataRow constructor.
  ''' </summary>
  Public Shared Function DeletePriceListMisc(ByVal PriceListMiscID As Integer, ByVal UpdateVer() As Byte) As Integer

    Dim sqlParameters(1) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@PriceListMiscID", SqlDbType.Int, 0)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = PriceListMiscID

    sqlParameters(1) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
    sqlParameters(1).Direction = ParameterDirection.Input
    sqlParameters(1).Value = UpdateVer

    Try
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PriceListMisc_Delete", sqlParameters)
      Return 0
    Catch ex As Exception
      Errors.LogError.Write(ex)
    End Try

    Return -1

  End Function

  ''' <summary>
  ''' PriceListMiscID is ByRef. Its value goes in through an InputOutput parameter, and the output
  ''' value is copied back once the procedure returns; for example, 0 goes in and 15 comes back if
  ''' the procedure sets 15. On an exception the argument keeps its old value and -1 is returned.
  ''' Prices arrive here as Decimal, while UpdatePriceListMisc takes Double.
  ''' </summary>
  Public Shared Function InsertPriceListMisc(ByVal Name As String, ByVal Description As String, ByVal DefaultPrice As Decimal, ByVal AccountItemID As String, ByVal UpdatedBy As Integer, ByRef PriceListMiscID As Integer, ByVal DefaultPayRate As Decimal) As Integer

    Dim sqlParameters(8) As SqlClient.SqlParameter

    sqlParameters(0) = New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 100)
    sqlParameters(0).Direction = ParameterDirection.Input
    sqlParameters(0).Value = Name

    sqlParameters(1) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
    sqlParameters(1).Direction = ParameterDirection.Input
    sqlParameters(1).Value = Description

    sqlParameters(2) = New SqlClient.SqlParameter("@DefaultPrice", SqlDbType.Decimal)
    sqlParameters(2).Direction = ParameterDirection.Input
    sqlParameters(2).Value = DefaultPrice

    sqlParameters(3) = New SqlClient.SqlParameter("@AccountItemID", SqlDbType.VarChar, 50)
    sqlParameters(3).Direction = ParameterDirection.Input
    sqlParameters(3).Value = AccountItemID

    sqlParameters(4) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
    sqlParameters(4).Direction = ParameterDirection.Input
    sqlParameters(4).Value = UpdatedBy

    ' InputOutput lets the same parameter both send the caller's value and carry back the value
    ' the procedure writes.
    sqlParameters(5) = New SqlClient.SqlParameter("@PriceListMiscID", SqlDbType.Int)
    sqlParameters(5).Direction = ParameterDirection.InputOutput
    sqlParameters(5).Value = PriceListMiscID

    sqlParameters(6) = New SqlClient.SqlParameter("@DefaultPayRate", SqlDbType.Decimal)
    sqlParameters(6).Direction = ParameterDirection.Input
    sqlParameters(6).Value = DefaultPayRate

    Try
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PriceListMisc_Insert", sqlParameters)
      ' The value is read back only after ExecuteScalar returns. The late-bound assignment
      ' converts the output Object to Integer, and a DBNull output throws here, lands in the Catch
      ' and gives -1.
      PriceListMiscID = sqlParameters(5).Value
      Return 0
    Catch ex As Exception
      Errors.LogError.Write(ex)
    End Try

    Return -1

  End Function

End Class
End Namespace
