' Holds one rate type record, and supplies shared select, update, delete and insert calls that
' pass typed SqlParameters to stored procedures through SqlHelper. Rows come back as DataSets and
' become instances through the DataRow constructor. The read methods return Nothing on any
' exception without logging it. DeleteRateType maps any failure to -1, while update and insert let
' exceptions through. InsertRateType passes the new RateTypeID and UpdateVer back through ByRef
' arguments, and a caller can keep them and hand them later to UpdateRateType or DeleteRateType.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    ''' <summary>
    ''' TypeName and Description default to empty strings, RateTypeID to 0 and UpdateVer to Nothing.
    ''' </summary>
    Public Class RateType

        ' Private member variables
        Private m_RateTypeID As Integer = 0
        Private m_TypeName As String = ""
        Private m_Description As String = ""
        Private m_UpdatedBy As Integer = 0
        Private m_LastUpdated As DateTime = DateTime.MinValue
        ''' <summary>
        ''' Row version bytes, sent to the database as an 8-byte Timestamp parameter by update,
        ''' delete and insert.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing

        ' Default Constructor - Create Empty Object
        Public Sub New()
        End Sub

        ' Alternative Constructor - create object and init
        Public Sub New(ByVal RateTypeID As Integer, _
                       ByVal TypeName As String, _
                       ByVal Description As String, _
                       ByVal UpdatedBy As Integer, _
                       ByVal LastUpdated As DateTime, _
                       ByVal UpdateVer() As Byte)
            Me.RateTypeID = RateTypeID
            Me.TypeName = TypeName
            Me.Description = Description
            Me.UpdatedBy = UpdatedBy
            Me.LastUpdated = LastUpdated
            Me.UpdateVer = UpdateVer
        End Sub

        ' Alternative Constructor - create object and init from data row
        Public Sub New(ByVal Data As DataRow)
            Me.RateTypeID = CType(Data("RateTypeID"), Integer)
            ' TypeName is cast without a DBNull check, so a null there throws. A null Description
            ' instead leaves the empty-string default in place.
            Me.TypeName = CType(Data("TypeName"), String)
            If Not TypeOf Data("Description") Is DBNull Then
                Me.Description = CType(Data("Description"), String)
            End If
            Me.UpdatedBy = CType(Data("UpdatedBy"), Integer)
            Me.LastUpdated = CType(Data("LastUpdated"), DateTime)
            Me.UpdateVer = CType(Data("UpdateVer"), Byte())
        End Sub

        Public Shared Function SelectAllRateType() As DataSet
            Try
                ' Any exception yields Nothing with nothing logged, so a caller sees no cause for
                ' the failure.
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_SelectAll")
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Function SelectAllAsListRateType() As List(Of RateType)
            Dim o As New List(Of RateType)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_SelectAll")
                ' A DataSet without tables throws on Tables(0) and ends as Nothing. A table with
                ' no rows gives an empty list, so Nothing and empty mean different things.
                For Each row As DataRow In ds.Tables(0).Rows
                    o.Add(New RateType(row))
                Next
                Return o
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Function SelectRateType(ByVal RateTypeID As Integer) As RateType
            Dim Params(0) As SqlParameter
            ' Size 4 matches the byte width of an Int parameter.
            Params(0) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = RateTypeID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_Select", Params)
                ' Not found and query failure both return Nothing, and only the first row is used
                ' when several come back.
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New RateType(ds.Tables(0).Rows(0))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' All six values are sent as given, including LastUpdated, which this method does not set
        ''' itself.
        ''' </summary>
        Public Shared Sub UpdateRateType(ByVal RateTypeID As Integer, _
                                         ByVal TypeName As String, _
                                         ByVal Description As String, _
                                         ByVal UpdatedBy As Integer, _
                                         ByVal LastUpdated As DateTime, _
                                         ByVal UpdateVer() As Byte)
            Dim Params(5) As SqlParameter
            Params(0) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = RateTypeID
            Params(1) = New SqlParameter("@TypeName", SqlDbType.NVarChar, 50)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = TypeName
            Params(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = Description
            Params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = UpdatedBy
            Params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = LastUpdated
            ' The version bytes the caller holds, from an earlier read or insert, go to
            ' RateType_Update as an 8-byte Timestamp input.
            Params(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = UpdateVer
            ' Without a Try block, SQL errors propagate from here, and the scalar result is
            ' ignored.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_Update", Params)
        End Sub

        ''' <summary>
        ''' Returns 0 when the procedure runs and -1 when anything throws. The bare Catch treats
        ''' every failure the same, from a connection error to one raised inside RateType_Delete.
        ''' </summary>
        Public Shared Function DeleteRateType(ByVal RateTypeID As Integer, _
                                              ByVal UpdateVer() As Byte) As Integer
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = RateTypeID
            Params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = UpdateVer
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_Delete", Params)
                Return 0
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' UpdateVer and RateTypeID are ByRef, so the caller's own variables receive the values the
        ''' procedure writes back.
        ''' </summary>
        Public Shared Sub InsertRateType(ByVal TypeName As String, _
                                         ByVal Description As String, _
                                         ByVal UpdatedBy As Integer, _
                                         ByVal LastUpdated As DateTime, _
                                         ByRef UpdateVer() As Byte, _
                                         ByRef RateTypeID As Integer)
            Dim Params(5) As SqlParameter
            Params(0) = New SqlParameter("@TypeName", SqlDbType.NVarChar, 50)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = TypeName
            Params(1) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = Description
            Params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = UpdatedBy
            Params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = LastUpdated
            Params(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            ' InputOutput sends the incoming array and also lets RateType_Insert replace it with a
            ' value the code reads after execution.
            Params(4).Direction = ParameterDirection.InputOutput
            Params(4).Value = UpdateVer
            Params(5) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4)
            Params(5).Direction = ParameterDirection.InputOutput
            Params(5).Value = RateTypeID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "RateType_Insert", Params)

            ' The output values are read only after ExecuteScalar has finished. If the procedure
            ' leaves either output null, these CType casts throw.
            UpdateVer = CType(Params(4).Value, Byte())
            ' For example, if RateType_Insert sets @RateTypeID to 17, the caller's RateTypeID
            ' variable holds 17 once this Sub returns.
            RateTypeID = CType(Params(5).Value, Integer)
        End Sub

        ' Public Properties

        Public Property RateTypeID() As Integer
            Get
                Return m_RateTypeID
            End Get
            Set(ByVal Value As Integer)
                m_RateTypeID = Value
            End Set
        End Property

        Public Property TypeName() As String
            Get
                Return m_TypeName
            End Get
            Set(ByVal Value As String)
                m_TypeName = Value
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

        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(ByVal Value As Integer)
                m_UpdatedBy = Value
            End Set
        End Property

        Public Property LastUpdated() As DateTime
            Get
                Return m_LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                m_LastUpdated = Value
            End Set
        End Property

        ''' <summary>
        ''' Get and Set pass the array reference through unchanged, so the bytes are shared with
        ''' whoever supplied or read them.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property

    End Class

End Namespace
