' Maps rows of the dump-site/supplier link table to objects and wraps the DumpSiteSuppplierLink_*
' stored procedures through SqlHelper to list, select, insert, update and delete links. Reads come
' back either as a raw DataSet or as objects built by the DataRow constructor, which is where
' database nulls become 0. Write methods take plain values rather than an instance, and return 0
' on success or -1 after logging the exception through LogError.Write. SupplierID and CustomerID
' use 0 to mean no value, and Update turns that 0 back into DBNull, so a null survives a
' read-edit-update round trip.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class DumpSiteSuppplierLink
    Private m_DumpSiteSuppplierLinkID As Integer = 0
    Private m_DumpSiteID As Integer = 0
    Private m_SupplierID As Integer = 0
    Private m_CustomerID As Integer = 0


    Sub New()
    End Sub
    Sub New(ByVal DumpSiteSuppplierLinkID As Integer, ByVal DumpSiteID As Integer, ByVal SupplierID As Integer, ByVal CustomerID As Integer)

        Me.m_DumpSiteSuppplierLinkID = DumpSiteSuppplierLinkID
        Me.m_DumpSiteID = DumpSiteID
        Me.m_SupplierID = SupplierID
        Me.m_CustomerID = CustomerID
    End Sub
    ''' <summary>
    ''' Expects the column names returned by the DumpSiteSuppplierLink_* select procedures.
    ''' DumpSiteSuppplierLinkID and DumpSiteID must be non-null, because CType of DBNull to Integer
    ''' throws; SupplierID and CustomerID may be null.
    ''' </summary>
    Sub New(ByVal Data As DataRow)

        Me.m_DumpSiteSuppplierLinkID = CType(Data("DumpSiteSuppplierLinkID"), Integer)
        Me.m_DumpSiteID = CType(Data("DumpSiteID"), Integer)
        ' Each nullable column falls back to 0. For example, a row with SupplierID null and
        ' CustomerID 12 gives SupplierID 0 and CustomerID 12.
        Me.m_SupplierID = 0
        If Not System.DBNull.Value.Equals(Data("SupplierID")) Then Me.m_SupplierID = CType(Data("SupplierID"), Integer)
        Me.m_CustomerID = 0
        If Not System.DBNull.Value.Equals(Data("CustomerID")) Then Me.m_CustomerID = CType(Data("CustomerID"), Integer)
    End Sub

    ''' <summary>
    ''' Nothing means the call threw and was logged; a query with no rows instead gives a DataSet
    ''' whose first table is empty.
    ''' </summary>
    Public Shared Function SelectAllDumpSiteSuppplierLink() As DataSet

        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_SelectAll")
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Returns an empty list when there are no rows, but Nothing on any exception. That includes a
    ''' result with no tables, where Tables(0) throws, and a row the constructor cannot convert,
    ''' which abandons the whole list.
    ''' </summary>
    Public Shared Function SelectAllAsListDumpSiteSuppplierLink() As List(Of DumpSiteSuppplierLink)
        Dim results As New List(Of DumpSiteSuppplierLink)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_SelectAll")
            For Each oRow As DataRow In ds.Tables(0).Rows
                results.Add(New DumpSiteSuppplierLink(oRow))
            Next
            Return results
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Nothing covers a failed call, a result with no tables and no matching row alike; if several
    ''' rows come back, only the first is used.
    ''' </summary>
    Public Shared Function SelectDumpSiteSuppplierLink(ByVal DumpSiteSuppplierLinkID As Integer) As DumpSiteSuppplierLink

        Dim ds As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@DumpSiteSuppplierLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DumpSiteSuppplierLinkID

        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New DumpSiteSuppplierLink(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Overwrites all three values of the link with the given ID and discards any scalar the
    ''' procedure returns.
    ''' </summary>
    Public Shared Function UpdateDumpSiteSuppplierLink(ByVal DumpSiteSuppplierLinkID As Integer, ByVal DumpSiteID As Integer, ByVal SupplierID As Integer, ByVal CustomerID As Integer) As Integer
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@DumpSiteSuppplierLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DumpSiteSuppplierLinkID

        params(1) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DumpSiteID

        params(2) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        ' Any value not above 0 is sent as DBNull: SupplierID 0 stores null, SupplierID 17 stores
        ' 17. This mirrors the row constructor reading null as 0.
        If SupplierID > 0 Then
            params(2).Value = SupplierID
        Else
            params(2).Value = System.DBNull.Value
        End If

        params(3) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(3).Direction = ParameterDirection.Input
        ' Same rule as SupplierID.
        If CustomerID > 0 Then
            params(3).Value = CustomerID
        Else
            params(3).Value = System.DBNull.Value
        End If

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_Update", params)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    ''' <summary>
    ''' Returns 0 whenever the procedure runs without an exception, whether or not a row had that
    ''' ID; returns -1 after a logged exception.
    ''' </summary>
    Public Shared Function DeleteDumpSiteSuppplierLink(ByVal DumpSiteSuppplierLinkID As Integer) As Integer
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@DumpSiteSuppplierLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DumpSiteSuppplierLinkID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_Delete", params)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    ''' <summary>
    ''' Unlike Update, this sends SupplierID and CustomerID exactly as given, so a 0 reaches the
    ''' procedure as 0 rather than DBNull. The new key comes back through the ByRef
    ''' DumpSiteSuppplierLinkID.
    ''' </summary>
    Public Shared Function InsertDumpSiteSuppplierLink(ByVal DumpSiteID As Integer, ByVal SupplierID As Integer, ByVal CustomerID As Integer, ByRef DumpSiteSuppplierLinkID As Integer) As Integer
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DumpSiteID

        params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID

        params(2) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerID

        ' InputOutput sends the caller's value in and lets the procedure's assigned ID be read
        ' back after execution.
        params(3) = New SqlParameter("@DumpSiteSuppplierLinkID", SqlDbType.Int, 4)
        params(3).Direction = ParameterDirection.InputOutput
        params(3).Value = DumpSiteSuppplierLinkID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_Insert", params)
            ' Reached only after the call succeeds, so on -1 the ByRef argument keeps the caller's
            ' original value.
            DumpSiteSuppplierLinkID = CType(params(3).Value, Integer)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    Public Property DumpSiteSuppplierLinkID() As Integer
        Get
            Return Me.m_DumpSiteSuppplierLinkID
        End Get
        Set(ByVal Value As Integer)
            Me.m_DumpSiteSuppplierLinkID = Value
        End Set
    End Property
    Public Property DumpSiteID() As Integer
        Get
            Return Me.m_DumpSiteID
        End Get
        Set(ByVal Value As Integer)
            Me.m_DumpSiteID = Value
        End Set
    End Property
    ''' <summary>
    ''' 0 stands for no supplier, the same convention the row constructor and Update apply for
    ''' DBNull.
    ''' </summary>
    Public Property SupplierID() As Integer
        Get
            Return Me.m_SupplierID
        End Get
        Set(ByVal Value As Integer)
            Me.m_SupplierID = Value
        End Set
    End Property
    Public Property CustomerID() As Integer
        Get
            Return Me.m_CustomerID
        End Get
        Set(ByVal Value As Integer)
            Me.m_CustomerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Lists the links of one dump site, or an empty list when none match. This method has no Try
    ''' block, so SQL and conversion errors propagate to the caller instead of being logged. Using
    ''' disposes the DataSet once its rows are copied into objects.
    ''' </summary>
    Public Shared Function SelectAllAsListDumpSiteSuppplierLink_ByDumpSiteID(ByVal DumpSiteID As Integer) As List(Of DumpSiteSuppplierLink)
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DumpSiteID

        Dim oSuppliers As New List(Of DumpSiteSuppplierLink)
        Using ds0 As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DumpSiteSuppplierLink_SelectAll_ByDumpSiteID", params)
            For Each oRow As DataRow In ds0.Tables(0).Rows
                oSuppliers.Add(New DumpSiteSuppplierLink(oRow))
            Next
        End Using
        Return oSuppliers
    End Function
End Class
End Namespace
