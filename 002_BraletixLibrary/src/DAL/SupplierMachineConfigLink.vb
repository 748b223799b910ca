' Represents one record that pairs a SupplierMachineConfigID with a LinkToSupplierMachineConfigID
' under its own SupplierMachineConfigLinkID, and wraps the stored procedures that read and write
' such records. Reads build instances through the DataRow constructor, which expects columns named
' like the three properties. Writes are shared functions that take plain integers rather than an
' instance. Every shared method calls SqlHelper with Utils.ConnectionString inside its own Try
' block and reports failure as Nothing for reads or -1 for writes, so no exception reaches the
' caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class SupplierMachineConfigLink

#Region "member variables"
    ''' <summary>
    ''' Record key; stays 0 for instances made with the parameterless constructor until a caller
    ''' sets it.
    ''' </summary>
    Private m_SupplierMachineConfigLinkID As Integer = 0


    Private m_SupplierMachineConfigID As Integer = 0


    Private m_LinkToSupplierMachineConfigID As Integer = 0


#End Region

#Region "constructors"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds an instance purely from the given values; nothing is read from or written to the
    ''' database.
    ''' </summary>
    Public Sub New(ByVal SupplierMachineConfigLinkID As Integer, ByVal SupplierMachineConfigID As Integer, ByVal LinkToSupplierMachineConfigID As Integer)
        Me.m_SupplierMachineConfigLinkID = SupplierMachineConfigLinkID
        Me.m_SupplierMachineConfigID = SupplierMachineConfigID
        Me.m_LinkToSupplierMachineConfigID = LinkToSupplierMachineConfigID
    End Sub

    ''' <summary>
    ''' Each column is looked up by name and implicitly converted from Object to Integer. A missing
    ''' column or a DBNull value throws here, and the Select methods below catch that as a failed
    ''' read.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        Me.m_SupplierMachineConfigLinkID = Data("SupplierMachineConfigLinkID")
        Me.m_SupplierMachineConfigID = Data("SupplierMachineConfigID")
        Me.m_LinkToSupplierMachineConfigID = Data("LinkToSupplierMachineConfigID")
    End Sub
#End Region

#Region "shared methods"
    ''' <summary>
    ''' Returns the procedure's whole DataSet, or Nothing if the call throws, so callers must test
    ''' for Nothing before touching Tables.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineConfigLink() As DataSet
        Try
            Return (SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_SelectAll"))
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same procedure as SelectAllSupplierMachineConfigLink but converts each row. A query
    ''' with no rows gives an empty list, while any exception, including one row failing conversion,
    ''' discards the partial list and gives Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierMachineConfigLink() As Generic.List(Of SupplierMachineConfigLink)
        Dim list As New Generic.List(Of SupplierMachineConfigLink)() 'we will return this list

        Try
            Dim dsData As DataSet = (SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_SelectAll"))

            ' Only the first result table is read; any further tables the procedure returns are
            ' ignored.
            For Each drRow As DataRow In dsData.Tables(0).Rows
                list.Add(New SupplierMachineConfigLink(drRow))
            Next
            Return list
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first matching row as an instance. Example: an ID with no record yields zero
    ''' rows, and the method returns Nothing, exactly as it does when the call fails, so callers
    ''' cannot tell the two cases apart.
    ''' </summary>
    Public Shared Function SelectSupplierMachineConfigLink(ByVal SupplierMachineConfigLinkID As Integer) As SupplierMachineConfigLink
        Dim arParams(0) As SqlParameter
        ' Size 4 matches the four bytes of a SQL int.
        arParams(0) = New SqlParameter("@SupplierMachineConfigLinkID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierMachineConfigLinkID

        Try
            Dim dsData As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_Select", arParams)
            If dsData Is Nothing Then
                Return Nothing
            End If
            If dsData.Tables.Count < 1 Then
                Return Nothing
            End If
            If dsData.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New SupplierMachineConfigLink(dsData.Tables(0).Rows(0))

        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends all three values and returns 0 once the procedure runs without error, or -1 on any
    ''' exception. The ExecuteScalar result is discarded, so 0 does not prove a row was changed.
    ''' </summary>
    Public Shared Function UpdateSupplierMachineConfigLink(ByVal SupplierMachineConfigLinkID As Integer, ByVal SupplierMachineConfigID As Integer, ByVal LinkToSupplierMachineConfigID As Integer) As Integer
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierMachineConfigLinkID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierMachineConfigLinkID
        arParams(1) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierMachineConfigID
        arParams(2) = New SqlParameter("@LinkToSupplierMachineConfigID", SqlDbType.Int, 4)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = LinkToSupplierMachineConfigID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_Update", arParams)
            Return 0

        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns 0 whenever the procedure completes, including when no record had that ID, and -1
    ''' only if the call throws.
    ''' </summary>
    Public Shared Function DeleteSupplierMachineConfigLink(ByVal SupplierMachineConfigLinkID As Integer) As Integer
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierMachineConfigLinkID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierMachineConfigLinkID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_Delete", arParams)
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The new key comes back through the ByRef argument. Because the parameter is InputOutput, the
    ''' caller's current value is also sent in.
    ''' </summary>
    Public Shared Function InsertSupplierMachineConfigLink(ByVal SupplierMachineConfigID As Integer, ByVal LinkToSupplierMachineConfigID As Integer, ByRef SupplierMachineConfigLinkID As Integer) As Integer
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierMachineConfigID
        arParams(1) = New SqlParameter("@LinkToSupplierMachineConfigID", SqlDbType.Int, 4)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = LinkToSupplierMachineConfigID
        arParams(2) = New SqlParameter("@SupplierMachineConfigLinkID", SqlDbType.Int, 4)
        arParams(2).Direction = ParameterDirection.InputOutput
        arParams(2).Value = SupplierMachineConfigLinkID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfigLink_Insert", arParams)
            ' Read after execution. If the procedure leaves the parameter DBNull, CInt throws
            ' before assignment, so the method returns -1 and the caller's variable keeps its old
            ' value.
            SupplierMachineConfigLinkID = CInt(arParams(2).Value)
            Return 0

        Catch ex As Exception
        End Try
        Return -1
    End Function
#End Region

#Region "public properties"
    ''' <summary>
    ''' The three properties only get and set fields with no checks, and changing them writes
    ''' nothing; persist changes through the Update or Insert functions.
    ''' </summary>
    Public Property SupplierMachineConfigLinkID() As Integer
        Get
            Return Me.m_SupplierMachineConfigLinkID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineConfigLinkID = Value

        End Set
    End Property

    Public Property SupplierMachineConfigID() As Integer
        Get
            Return Me.m_SupplierMachineConfigID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineConfigID = Value

        End Set
    End Property

    Public Property LinkToSupplierMachineConfigID() As Integer
        Get
            Return Me.m_LinkToSupplierMachineConfigID
        End Get
        Set(ByVal Value As Integer)
            m_LinkToSupplierMachineConfigID = Value

        End Set
    End Property

#End Region

End Class
End Namespace
