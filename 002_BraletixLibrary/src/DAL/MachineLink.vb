' Wraps the MachineLink stored procedures as a small data object that holds a link id and two
' machine ids. The shared methods build typed SqlParameters and call the procedures through
' SqlHelper with Utils.ConnectionString. Read methods turn the result rows into MachineLink
' objects through the DataRow constructor. Write methods return a status code instead of an
' object. Every shared method catches any exception and reports it only through its return value:
' Nothing for reads, -1 for writes and 0 when a write completes.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class MachineLink
    ''' <summary>
    ''' Fields start at 0 until a constructor or property sets them.
    ''' </summary>
    Private m_MachineLinkID As Integer = 0
    Private m_MachineID As Integer = 0
    Private m_LinkToMachineID As Integer = 0

    Public Sub New()

    End Sub

    Sub New(ByVal MachineLinkID As Integer,
            ByVal MachineID As Integer,
            ByVal LinkToMachineID As Integer)

        m_MachineLinkID = MachineLinkID
        m_MachineID = MachineID
        m_LinkToMachineID = LinkToMachineID
    End Sub
    ''' <summary>
    ''' Expects MachineLinkID, MachineID and LinkToMachineID columns. CType throws on a DBNull value
    ''' or a missing column, and the shared readers catch that.
    ''' </summary>
    Sub New(ByVal Data As DataRow)
        m_MachineLinkID = CType(Data("MachineLinkID"), Integer)
        m_MachineID = CType(Data("MachineID"), Integer)
        m_LinkToMachineID = CType(Data("LinkToMachineID"), Integer)
    End Sub
    ''' <summary>
    ''' Returns the raw DataSet from MachineLink_SelectAll, or Nothing if the call throws.
    ''' </summary>
    Public Shared Function SelectAllMachineLink() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_SelectAll", Nothing)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same procedure as SelectAllMachineLink but converts the first table's rows. An
    ''' empty table gives an empty list. Any exception, including one from a bad row partway
    ''' through, discards the rows already converted and returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListMachineLink() As List(Of MachineLink)
        Dim ret As New List(Of MachineLink)
        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_SelectAll", Nothing)
            For Each row As DataRow In Data.Tables(0).Rows
                ret.Add(New MachineLink(row))
            Next
            Return ret
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing in three cases the caller cannot tell apart: no DataSet, no table or no row,
    ''' as well as on any exception. If several rows come back, only the first is used.
    ''' </summary>
    Public Shared Function SelectMachineLink(ByVal MachineLinkID As Integer) As MachineLink
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@MachineLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineLinkID
        Try
            Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_Select", params)
            If data Is Nothing Then Return Nothing
            If data.Tables.Count < 1 Then Return Nothing
            If data.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New MachineLink(data.Tables(0).Rows(0))
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' The ExecuteScalar result is ignored, so 0 means only that the call finished without an
    ''' exception, not that a row changed. The value -1 means it threw.
    ''' </summary>
    Public Shared Function UpdateMachineLink(ByVal MachineLinkID As Integer, ByVal MachineID As Integer, ByVal LinkToMachineID As Integer) As Integer
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@MachineLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineLinkID

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        params(2) = New SqlParameter("@LinkToMachineID", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = LinkToMachineID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_Update", params)
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same status convention as UpdateMachineLink: 0 when the procedure call completes, -1 when it
    ''' throws.
    ''' </summary>
    Public Shared Function DeleteMachineLink(ByVal MachineLinkID As Integer) As Integer
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@MachineLinkID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineLinkID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_Delete", params)
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function


    ''' <summary>
    ''' MachineLinkID is sent as InputOutput so the procedure can write back the new id. It is read
    ''' from params(2) after the call and copied into the ByRef argument. On failure, the argument
    ''' keeps its incoming value.
    ''' </summary>
    Public Shared Function InsertMachineLink(ByVal MachineID As Integer, ByVal LinkToMachineID As Integer, ByRef MachineLinkID As Integer) As Integer
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineID

        params(1) = New SqlParameter("@LinkToMachineID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = LinkToMachineID

        params(2) = New SqlParameter("@MachineLinkID", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.InputOutput
        params(2).Value = MachineLinkID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_Insert", params)
            ' If the procedure leaves the output parameter as DBNull, this CType throws and the
            ' method returns -1 with MachineLinkID unchanged.
            MachineLinkID = CType(params(2).Value, Integer)
            Return 0
        Catch ex As Exception
        End Try

        Return -1
    End Function


    ''' <summary>
    ''' These properties read and write the fields directly with no validation. Setting them changes
    ''' nothing in the database; the values must be passed to UpdateMachineLink.
    ''' </summary>
    Property MachineLinkID() As Integer
        Get
            Return m_MachineLinkID
        End Get
        Set(ByVal Value As Integer)
            m_MachineLinkID = Value
        End Set
    End Property
    Property MachineID() As Integer
        Get
            Return m_MachineID
        End Get
        Set(ByVal Value As Integer)
            m_MachineID = Value
        End Set
    End Property
    Property LinkToMachineID() As Integer
        Get
            Return m_LinkToMachineID
        End Get
        Set(ByVal Value As Integer)
            m_LinkToMachineID = Value
        End Set
    End Property

End Class
End Namespace
