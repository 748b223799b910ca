' Maps rows of the webToll table to objects and provides lookup by key or by name, a full listing,
' and update, delete and insert calls. Reads use inline parameterised SQL text against webToll,
' while writes call stored procedures, all through SqlHelper with the shared ConnectionString.
' Each read passes returned rows to the DataRow constructor, which tolerates null columns by
' keeping defaults. Writes return 0 or -1, except DeletewebToll, which returns True and lets
' exceptions reach the caller; InsertwebToll returns the new key through its ByRef argument.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils


Namespace DAL
Public Class webToll

    Public Property TollID As Integer = 0
    Public Property TollName As String = Nothing
    ''' <summary>
    ''' Nothing on a Decimal is 0, so a toll whose Cost column is null reports a cost of 0.
    ''' </summary>
    Public Property Cost As Decimal = Nothing
    Public Property AccountID As String = Nothing
    Public Property DisplayOrder As Integer
    ' Constructors
    Public Sub New()
        ' Nothing to do
    End Sub

    Public Sub New(ByVal TollID As Integer, ByVal TollName As String, ByVal Cost As Decimal, ByVal AccountID As String, ByVal DisplayOrder As Integer)
        Me.TollID = TollID
        Me.TollName = TollName
        Me.Cost = Cost
        Me.AccountID = AccountID
        Me.DisplayOrder = DisplayOrder
    End Sub

    ''' <summary>
    ''' Each optional column is checked for DBNull before assignment. Example: a row with TollID 5,
    ''' TollName null, Cost 2.50, AccountID null and DisplayOrder 3 gives TollName "", Cost 2.50,
    ''' AccountID Nothing and DisplayOrder 3. TollID has no check, so a null there throws.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        Me.TollID = Data.Item("TollID")
        ' TollName defaults to an empty string rather than Nothing, so callers can use it without
        ' a null check; AccountID gets no such default and stays Nothing.
        Me.TollName = ""
        If Not System.DBNull.Value.Equals(Data.Item("TollName")) Then
            Me.TollName = Data.Item("TollName")
        End If
        If Not System.DBNull.Value.Equals(Data.Item("Cost")) Then
            Me.Cost = Data.Item("Cost")
        End If
        If Not System.DBNull.Value.Equals(Data.Item("AccountID")) Then
            Me.AccountID = Data.Item("AccountID")
        End If
        Me.DisplayOrder = 0
        If Not System.DBNull.Value.Equals(Data.Item("DisplayOrder")) Then
            ' CInt accepts whatever numeric type the column holds and converts it to Integer.
            Me.DisplayOrder = CInt(Data.Item("DisplayOrder"))
        End If
    End Sub

    ' Shared Methods
    Public Shared Function SelectAllwebToll() As DataSet
        Try
            ' SELECT * returns every column, so the DataRow constructor finds the five it reads as
            ' long as the table keeps those names; failures come back as Nothing.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "Select * from webToll", Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing on failure and an empty list when the table is empty; a single row with a
    ''' null TollID makes the whole call return Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListwebToll() As List(Of webToll)
        Dim returnValue As New List(Of webToll)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "Select * from webToll", Nothing)
            For Each row As DataRow In ds.Tables(0).Rows
                returnValue.Add(New webToll(row))
            Next
            Return returnValue
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Finds a toll by exact name and returns the first row if several share that name, or Nothing
    ''' if none match. The parameter has no explicit size, so SqlClient sizes it from the value
    ''' passed.
    ''' </summary>
    Public Shared Function selectTollsByName(ByVal TollName As String) As webToll
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@TollName", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TollName
        Try
            Dim returnDs As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from webToll Where TollName=@TollName", sqlParams)
            If returnDs Is Nothing Then
                Return Nothing
            Else
                If returnDs.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If returnDs.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New webToll(returnDs.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
            ' This lookup logs the exception before returning Nothing, whereas SelectwebToll
            ' discards it without logging.
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the same Nothing-on-missing rules as the name lookup, keyed on TollID, and discards
    ''' exceptions, so an error and a missing row look alike.
    ''' </summary>
    Public Shared Function SelectwebToll(ByVal TollID As Int32) As webToll

        ' create a new SqlParmeter to pass into the query...
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@TollID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TollID

        Try
            Dim result As DataSet
            Dim query As String = "select * from webToll where TollID=@TollID"
            result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, query, sqlParams)
            If result Is Nothing Then
                Return Nothing
            Else
                If result.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If result.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New webToll(result.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends all five values to webToll_Update and returns 0 when the call completes, even if no
    ''' row has that TollID, and -1 when it throws. The Decimal and VarChar parameters carry no
    ''' precision or size, so these come from the values.
    ''' </summary>
    Public Shared Function UpdatewebToll(ByVal TollID As Integer, ByVal TollName As String, ByVal Cost As Decimal, ByVal AccountID As String, ByVal DisplayOrder As Integer) As Integer

        Dim sqlParams(4) As SqlParameter
        sqlParams(0) = New SqlParameter("@TollID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TollID
        sqlParams(1) = New SqlParameter("@TollName", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = TollName
        sqlParams(2) = New SqlParameter("@Cost", SqlDbType.Decimal)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Cost
        sqlParams(3) = New SqlParameter("@AccountID", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = AccountID
        sqlParams(4) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = DisplayOrder

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webToll_Update", sqlParams)
            Return 0
        Catch ex As Exception
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Returns True whenever ExecuteScalar completes and never returns False; with no Try here, a
    ''' database error propagates to the caller as an exception.
    ''' </summary>
    Public Shared Function DeletewebToll(ByVal TollID As Integer) As Boolean
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@TollID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TollID
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webToll_Delete", sqlParams)
        Return True
    End Function

    Public Shared Function InsertwebToll(ByVal TollName As String, ByVal Cost As Decimal, ByVal AccountID As String, ByVal DisplayOrder As Integer, ByRef TollID As Integer) As Integer

        Dim sqlParams(4) As SqlParameter
        sqlParams(0) = New SqlParameter("@TollName", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TollName
        sqlParams(1) = New SqlParameter("@Cost", SqlDbType.Decimal)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Cost
        sqlParams(2) = New SqlParameter("@AccountID", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = AccountID
        sqlParams(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = DisplayOrder
        sqlParams(4) = New SqlParameter("@TollID", SqlDbType.Int)
        ' Output direction makes the value the procedure assigns to @TollID readable from
        ' sqlParams(4).Value after the call.
        sqlParams(4).Direction = ParameterDirection.Output
        sqlParams(4).Value = TollID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webToll_Insert", sqlParams)
            ' Value is an Object, and assigning it to the Integer TollID converts implicitly, so a
            ' DBNull left by the procedure throws here and the method returns -1.
            TollID = sqlParams(4).Value
            Return 0
        Catch ex As Exception
        End Try
        Return -1

    End Function


End Class
End Namespace
