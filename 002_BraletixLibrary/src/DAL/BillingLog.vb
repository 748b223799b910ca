' Maps billing-log rows to BillingLog objects and wraps the BillingLog_* stored procedures that
' list, fetch, insert, update and delete them. Every database call goes through SqlHelper with the
' shared Utils.ConnectionString. Rows become objects only through the DataRow constructor. No
' exception leaves these shared methods: each one passes it to Errors.LogError.Write and reports
' failure by returning Nothing or -1, so callers must check the returned value. The shared methods
' take their values as arguments and never read an instance's fields.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
  Public Class BillingLog
    ' ----- Private class level variables
    Private m_BillingLogID As Integer = 0
    Private m_SearchDate As DateTime = DateTime.MinValue

    ' ----- Constructors
    Public Sub New()
    End Sub
    Public Sub New(ByVal BillingLogID As Integer, ByVal SearchDate As DateTime)
      m_BillingLogID = BillingLogID
      m_SearchDate = SearchDate
    End Sub
    ''' <summary>
    ''' Columns are read by name. A missing column throws, and a DBNull value makes CInt or CDate
    ''' throw, so the source query must return both columns with values.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
      m_BillingLogID = CInt(Data("BillingLogID"))
      m_SearchDate = CDate(Data("SearchDate"))
    End Sub

    ' ----- Select all methods
    Public Shared Function SelectAllBillingLog() As DataSet
      Try
        ' Nothing as the parameter array runs the procedure with no parameters. The DataSet is
        ' returned as it comes, or Nothing after a logged error.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_SelectAll", Nothing)
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function
    Public Shared Function SelectAllAsListBillingLog() As List(Of BillingLog)
      Dim _List As New List(Of BillingLog)

      Try
        Dim _Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_SelectAll", Nothing)

        ' Table 0 is assumed to exist. If the result has no tables, the indexer throws, the error
        ' is logged and Nothing comes back instead of an empty list. A table with zero rows gives
        ' an empty list.
        For Each _Row As DataRow In _Data.Tables(0).Rows
          _List.Add(New BillingLog(_Row))
        Next

        Return _List
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ' ----- Select by identifier method
    Public Shared Function SelectBillingLog(ByVal BillingLogID As Integer) As BillingLog
      ' Upper bound 0 makes a one-element array holding the key as a 4-byte Int input.
      Dim _Parameters(0) As SqlParameter
      _Parameters(0) = New SqlParameter("@BillingLogID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BillingLogID

      Try
        Dim _Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_Select", _Parameters)
        ' These three guards turn any empty result into Nothing, so Nothing means either not found
        ' or a logged error. If several rows come back, only the first is used.
        If _Data Is Nothing Then Return Nothing
        If _Data.Tables.Count < 1 Then Return Nothing
        If _Data.Tables(0).Rows.Count < 1 Then Return Nothing

        Return New BillingLog(_Data.Tables(0).Rows(0))
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ' ----- Update method
    Public Shared Function UpdateBillingLog(ByVal BillingLogID As Integer, ByVal SearchDate As DateTime) As Integer
      Dim _Parameters(1) As SqlParameter
      _Parameters(0) = New SqlParameter("@BillingLogID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BillingLogID
      _Parameters(1) = New SqlParameter("@SearchDate", SqlDbType.DateTime, 8)
      _Parameters(1).Direction = ParameterDirection.Input
      _Parameters(1).Value = SearchDate

      Try
        ' The scalar result is discarded. A return of 0 means only that no exception was raised,
        ' not that a row changed.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_Update", _Parameters)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Delete method
    Public Shared Function DeleteBillingLog(ByVal BillingLogID As Integer) As Integer
      Dim _Parameters(0) As SqlParameter
      _Parameters(0) = New SqlParameter("@BillingLogID", SqlDbType.Int, 4)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = BillingLogID

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_Delete", _Parameters)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Insert method
    Public Shared Function InsertBillingLog(ByVal SearchDate As DateTime, ByRef BillingLogID As Integer) As Integer
      Dim _Parameters(1) As SqlParameter
      _Parameters(0) = New SqlParameter("@SearchDate", SqlDbType.DateTime, 8)
      _Parameters(0).Direction = ParameterDirection.Input
      _Parameters(0).Value = SearchDate
      _Parameters(1) = New SqlParameter("@BillingLogID", SqlDbType.Int, 4)
      ' InputOutput sends the caller's incoming value and lets the procedure write the new
      ' identifier back into the same parameter.
      _Parameters(1).Direction = ParameterDirection.InputOutput
      _Parameters(1).Value = BillingLogID

      Try
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLog_Insert", _Parameters)
        ' The value is read after execution so the ByRef argument receives it. If the call or the
        ' CInt throws, the argument keeps the value passed in and -1 is returned.
        BillingLogID = CInt(_Parameters(1).Value)
        Return 0
      Catch ex As Exception
        Errors.LogError.Write(ex)
      End Try

      Return -1
    End Function

    ' ----- Property accessor methods
    Public Property BillingLogID() As Integer
      Get
        Return m_BillingLogID
      End Get
      Set(value As Integer)
        m_BillingLogID = value
      End Set
    End Property

    Public Property SearchDate() As DateTime
      Get
        Return m_SearchDate
      End Get
      Set(value As DateTime)
        m_SearchDate = value
      End Set
    End Property

  End Class
End Namespace
