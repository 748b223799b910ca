' Holds one PreferredOperator record (supplier contact ID, customer ID, assigner ID, assigned
' date, a preferred flag and a note) and wraps the PreferredOperator_* stored procedures through
' SqlHelper. The DataRow constructor turns result rows into objects and serves both the list
' selector and the single-record selector, while the raw-DataSet selector leaves rows unconverted.
' Writes take individual values, send them as typed SqlParameters, and return 0 on success or -1
' after logging the exception via LogError.Write. Insert hands the new key back through a ByRef
' argument read from an InputOutput parameter.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class PreferredOperator
    Private m_PreferredOperatorID As Integer = 0
    Private m_SupplierContactID As Integer = 0
    Private m_CustomerID As Integer = 0
    Private m_AssignedBy As Integer = 0
    ''' <summary>
    ''' Nothing assigned to a Date gives the default Date value, not a null; the class has no null
    ''' state for AssignedDate.
    ''' </summary>
    Private m_AssignedDate As Date = Nothing
    Private m_IsPreferred As Boolean = False
    Private m_PNote As String = ""

    Sub New()
    End Sub
    Sub New(ByVal PreferredOperatorID As Integer, ByVal SupplierContactID As Integer, ByVal CustomerID As Integer, ByVal AssignedBy As Integer, ByVal AssignedDate As Date, ByVal IsPreferred As Boolean, ByVal Note As String)

        Me.m_PreferredOperatorID = PreferredOperatorID
        Me.m_SupplierContactID = SupplierContactID
        Me.m_CustomerID = CustomerID
        Me.m_AssignedBy = AssignedBy
        Me.m_AssignedDate = AssignedDate
        Me.m_IsPreferred = IsPreferred
        Me.m_PNote = Note
    End Sub
    ''' <summary>
    ''' PreferredOperatorID, SupplierContactID, CustomerID, AssignedBy and AssignedDate must be
    ''' non-null, since CType of DBNull throws. Only IsPreferred and PNote tolerate nulls.
    ''' </summary>
    Sub New(ByVal Data As DataRow)

        Me.m_PreferredOperatorID = CType(Data("PreferredOperatorID"), Integer)
        Me.m_SupplierContactID = CType(Data("SupplierContactID"), Integer)
        Me.m_CustomerID = CType(Data("CustomerID"), Integer)
        Me.m_AssignedBy = CType(Data("AssignedBy"), Integer)
        Me.m_AssignedDate = CType(Data("AssignedDate"), Date)
        ' A null IsPreferred leaves the field at its initial False instead of throwing.
        If Not TypeOf (Data("IsPreferred")) Is System.DBNull Then
            Me.m_IsPreferred = CType(Data("IsPreferred"), Boolean)

        End If
        ' A null note becomes an empty string, so an object built from a row never has PNote as
        ' Nothing.
        Me.m_PNote = ""
        If Not System.DBNull.Value.Equals(Data("PNote")) Then Me.m_PNote = Data("PNote").ToString
    End Sub

    ''' <summary>
    ''' Returns the select-all result as a DataSet, or Nothing after a logged exception.
    ''' </summary>
    Public Shared Function SelectAllPreferredOperator() As DataSet

        Dim ds As DataSet

        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_SelectAll")
            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Returns an empty list for no rows and Nothing on any exception. A single row with a null in
    ''' a required column makes the constructor throw, so the whole list is lost, not just that row.
    ''' </summary>
    Public Shared Function SelectAllAsListPreferredOperator() As List(Of PreferredOperator)
        Dim results As New List(Of PreferredOperator)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_SelectAll")
            For Each oRow As DataRow In ds.Tables(0).Rows
                results.Add(New PreferredOperator(oRow))
            Next
            Return results
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Returns the first row of the result as an object. It returns Nothing when the call fails or
    ''' when no table or row comes back.
    ''' </summary>
    Public Shared Function SelectPreferredOperator(ByVal PreferredOperatorID As Integer) As PreferredOperator

        Dim ds As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@PreferredOperatorID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PreferredOperatorID

        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New PreferredOperator(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Replaces every column of the record with the given values, including IsPreferred and the
    ''' note.
    ''' </summary>
    Public Shared Function UpdatePreferredOperator(ByVal PreferredOperatorID As Integer, ByVal SupplierContactID As Integer, ByVal CustomerID As Integer, ByVal AssignedBy As Integer, ByVal AssignedDate As Date, _
        ByVal IsPreferred As Boolean, ByVal Note As String) As Integer
        Dim params(6) As SqlParameter

        params(0) = New SqlParameter("@PreferredOperatorID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PreferredOperatorID

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        params(2) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerID

        params(3) = New SqlParameter("@AssignedBy", SqlDbType.Int, 4)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = AssignedBy

        ' The sizes 8 for DateTime and 1 for Bit are those types' fixed sizes and do not limit the
        ' value.
        params(4) = New SqlParameter("@AssignedDate", SqlDbType.DateTime, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = AssignedDate

        params(5) = New SqlParameter("@IsPreferred", SqlDbType.Bit, 1)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = IsPreferred

        ' With Size 255, a Note longer than 255 characters is cut to 255 when sent.
        params(6) = New SqlParameter("@PNote", SqlDbType.NVarChar, 255)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Note


        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_Update", params)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    ''' <summary>
    ''' Returns 0 whenever the procedure runs without an exception, even if no record had that ID.
    ''' </summary>
    Public Shared Function DeletePreferredOperator(ByVal PreferredOperatorID As Integer) As Integer
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@PreferredOperatorID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PreferredOperatorID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_Delete", params)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    ''' <summary>
    ''' The ByRef PreferredOperatorID sits between the inputs and Note in the signature, and callers
    ''' receive the new key there.
    ''' </summary>
    Public Shared Function InsertPreferredOperator(ByVal SupplierContactID As Integer, ByVal CustomerID As Integer, ByVal AssignedBy As Integer, _
                    ByVal AssignedDate As Date, ByVal IsPreferred As Boolean, ByRef PreferredOperatorID As Integer, ByVal Note As String) As Integer
        Dim params(6) As SqlParameter

        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID

        params(2) = New SqlParameter("@AssignedBy", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = AssignedBy

        params(3) = New SqlParameter("@AssignedDate", SqlDbType.DateTime, 8)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = AssignedDate

        params(4) = New SqlParameter("@IsPreferred", SqlDbType.Bit, 1)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = IsPreferred

        ' InputOutput sends the caller's value in and lets the procedure's value be read back
        ' after execution.
        params(5) = New SqlParameter("@PreferredOperatorID", SqlDbType.Int, 4)
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = PreferredOperatorID


        ' Same 255-character limit as in Update.
        params(6) = New SqlParameter("@PNote", SqlDbType.NVarChar, 255)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Note

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_Insert", params)
            ' Only reached after a successful call, so on -1 the ByRef argument keeps what the
            ' caller passed.
            PreferredOperatorID = CType(params(5).Value, Integer)
            Return (0)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return (-1)
    End Function

    Public Property PreferredOperatorID() As Integer
        Get
            Return Me.m_PreferredOperatorID
        End Get
        Set(ByVal Value As Integer)
            Me.m_PreferredOperatorID = Value
        End Set
    End Property
    Public Property SupplierContactID() As Integer
        Get
            Return Me.m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            Me.m_SupplierContactID = Value
        End Set
    End Property

    ''' <summary>
    ''' Update and Insert take the note as their Note argument, not from this property, so changing
    ''' it alone writes nothing to the database.
    ''' </summary>
    Public Property PNote() As String
        Get
            Return Me.m_PNote
        End Get
        Set(ByVal Value As String)
            Me.m_PNote = Value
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
    Public Property AssignedBy() As Integer
        Get
            Return Me.m_AssignedBy
        End Get
        Set(ByVal Value As Integer)
            Me.m_AssignedBy = Value
        End Set
    End Property
    Public Property AssignedDate() As Date
        Get
            Return Me.m_AssignedDate
        End Get
        Set(ByVal Value As Date)
            Me.m_AssignedDate = Value
        End Set
    End Property
    ''' <summary>
    ''' False both when set so and when the row's column was null.
    ''' </summary>
    Public Property IsPreferred() As Boolean
        Get
            Return Me.m_IsPreferred
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsPreferred = Value
        End Set
    End Property
End Class
End Namespace
