Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
''' <summary>
''' A compliance (portfolio) item type: the operator, supplier, asset and customer portfolios each
''' have their own list, told apart by PortfolioSource.
''' </summary>
Public Class PortfolioType
    ''' <summary>
    ''' The key is read with no DBNull check, so a null PortfolioTypeID makes the constructor throw.
    ''' </summary>
    Public Property PortfolioTypeID As Integer
    ''' <summary>
    ''' The default of "" means a null TypeName column leaves an empty string rather than Nothing.
    ''' </summary>
    Public Property TypeName As String = ""
    Public Property ShowBroker As Boolean
    Public Property Notes As String = ""
    Public Property DisplayOrder As Integer
    ''' <summary>
    ''' This stays True when the row has no isActive column or the column is null.
    ''' </summary>
    Public Property isActive As Boolean = True

    ''' <summary>
    ''' Builds the object from one result row. Each optional column is read only when it is not
    ''' DBNull, otherwise the property keeps its default.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        PortfolioTypeID = CInt(Data("PortfolioTypeID"))
        If Not TypeOf Data("TypeName") Is DBNull Then TypeName = CStr(Data("TypeName"))
        If Not TypeOf Data("ShowBroker") Is DBNull Then ShowBroker = CBool(Data("ShowBroker"))
        If Not TypeOf Data("Notes") Is DBNull Then Notes = CStr(Data("Notes"))
        If Not TypeOf Data("DisplayOrder") Is DBNull Then DisplayOrder = CInt(Data("DisplayOrder"))
        ' The Columns.Contains check lets rows from results without an isActive column still load.
        ' Every other column named above must exist, or indexing the row throws.
        If Data.Table.Columns.Contains("isActive") AndAlso Not TypeOf Data("isActive") Is DBNull Then isActive = CBool(Data("isActive"))
    End Sub

    ''' <summary>
    ''' Nothing when no type has this id or on error.
    ''' </summary>
    Public Shared Function SelectPortfolioType(ByVal PortfolioTypeID As Integer) As PortfolioType
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = PortfolioTypeID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PortfolioType_Select", args)
            ' Only the first row is used, and any further rows are ignored. A result with no table
            ' or no rows falls through to Nothing.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then Return New PortfolioType(ds.Tables(0).Rows(0))
        Catch ex As Exception
            ' The error is logged and then swallowed, so the caller gets Nothing just as when no
            ' type has this id.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Each of the four public wrappers differs only in the PortfolioSource value it passes to
    ''' SelectAllAsList.
    ''' </summary>
    Public Shared Function SelectAllAsListPortfolioType_Operator() As List(Of PortfolioType)
        Return SelectAllAsList(PortfolioSource.OperatorPortfolio)
    End Function

    Public Shared Function SelectAllAsListPortfolioType_Supplier() As List(Of PortfolioType)
        Return SelectAllAsList(PortfolioSource.SupplierPortfolio)
    End Function

    Public Shared Function SelectAllAsListPortfolioType_Asset() As List(Of PortfolioType)
        Return SelectAllAsList(PortfolioSource.AssetPortfolio)
    End Function

    Public Shared Function SelectAllAsListPortfolioType_Customer() As List(Of PortfolioType)
        Return SelectAllAsList(PortfolioSource.CustomerPortfolio)
    End Function

    ''' <summary>
    ''' The types of one portfolio; Nothing on error.
    ''' </summary>
    Private Shared Function SelectAllAsList(ByVal source As PortfolioSource) As List(Of PortfolioType)
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@PortfolioSource", SqlDbType.Int)
        args(0).Direction = ParameterDirection.Input
        ' The enum is sent as its integer value, so the procedure filters on that number, and
        ' renumbering PortfolioSource changes which list comes back.
        args(0).Value = CInt(source)
        Try
            ' The list is created before the query, so a result with no tables or no rows gives an
            ' empty list. Only an exception gives Nothing, which lets callers tell "no types"
            ' apart from "error".
            Dim list As New List(Of PortfolioType)
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PortfolioType_SelectAll_By_PortfolioSource", args)
            If ds.Tables.Count > 0 Then
                For Each row As DataRow In ds.Tables(0).Rows
                    ' Rows are added in the order the procedure returns them, with no sorting by
                    ' DisplayOrder here.
                    list.Add(New PortfolioType(row))
                Next
            End If
            Return list
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        ' Reached only after a caught and logged exception.
        Return Nothing
    End Function
End Class
End Namespace
