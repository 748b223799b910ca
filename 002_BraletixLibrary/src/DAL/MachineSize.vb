' Maps one machine size record between SQL Server and a plain object. The DataRow constructor
' fills fields from a result row, and shared methods call stored procedures through SqlHelper.
' Reads return Nothing and writes return -1 once LogError.Write has recorded any exception. The
' delete sends the row version along with the key. The insert hands back both the new key and the
' new row version through ByRef arguments, so a caller holds everything the update and delete take
' without a fresh read.
Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class MachineSize

        Private m_MachineSizeID As Integer = 0
        Private m_MachineID As Integer = 0
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so an instance made with the empty
        ''' constructor still holds a string value.
        ''' </summary>
        Private m_MachineSize As String = ""
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' The Date default is in year 1, before the SQL DateTime range, so passing it unset to the
        ''' update or insert makes that call fail with -1.
        ''' </summary>
        Private m_DateUpdated As Date = Nothing
        Private m_UpdateVer As Byte() = Nothing

        Public Sub New()

        End Sub

        Public Sub New(ByVal MachineSizeID As Integer, ByVal MachineID As Integer, ByVal MachineSize As String, ByVal UpdatedBy As Integer, ByVal DateUpdated As Date, ByVal UpdateVer As Byte())
            m_MachineSizeID = MachineSizeID
            m_MachineID = MachineID
            m_MachineSize = MachineSize
            m_UpdatedBy = UpdatedBy
            m_DateUpdated = DateUpdated
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' No column is checked for DBNull, so a null in any of the six columns makes the cast
        ''' throw. In the list method that turns the whole result into Nothing.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_MachineSizeID = CInt(Data("MachineSizeID"))
            m_MachineID = CInt(Data("MachineID"))
            m_MachineSize = CStr(Data("MachineSize"))
            m_UpdatedBy = CInt(Data("UpdatedBy"))
            m_DateUpdated = CDate(Data("DateUpdated"))
            m_UpdateVer = DirectCast(Data("UpdateVer"), Byte())
        End Sub

        Public Shared Function SelectAllMachineSize() As DataSet

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSize_SelectAll")
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Creates one instance per row of the first table, and an empty table gives an empty list.
        ''' A missing DataSet, or any row that fails to convert, is logged and yields Nothing rather
        ''' than a partial list.
        ''' </summary>
        Public Shared Function SelectAllAsListMachineSize() As List(Of MachineSize)

            Dim res_ As New List(Of MachineSize)
            Try
                Dim res As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSize_SelectAll")
                For Each r As DataRow In res.Tables(0).Rows
                    res_.Add(New MachineSize(r))
                Next
                Return res_
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Nothing covers a missing DataSet, table or row as well as a logged exception, and rows
        ''' beyond the first are ignored.
        ''' </summary>
        Public Shared Function SelectMachineSize(ByVal MachineSizeID As Integer) As MachineSize

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@MachineSizeID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSizeID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSize_Select", args)
                If (ds Is Nothing) Then
                    Return Nothing
                End If
                If (ds.Tables.Count < 1) Then
                    Return Nothing
                End If
                If (ds.Tables(0).Rows.Count < 1) Then
                    Return Nothing
                End If

                Return New MachineSize(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' 0 means no exception was raised. The ExecuteScalar result is discarded, so it does not
        ''' show how many rows changed.
        ''' </summary>
        Public Shared Function UpdateMachineSize(ByVal MachineSizeID As Integer, ByVal MachineID As Integer, ByVal MachineSize As String, ByVal UpdatedBy As Integer, ByVal DateUpdated As Date, ByVal UpdateVer As Byte()) As Integer

            Dim args(5) As SqlParameter
            args(0) = New SqlParameter("@MachineSizeID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSizeID

            args(1) = New SqlParameter("@MachineID", SqlDbType.Int)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = MachineID

            ' With a size of 15, a longer string is cut to its first 15 characters before sending,
            ' so a 20-character size is stored truncated rather than rejected.
            args(2) = New SqlParameter("@MachineSize", SqlDbType.NVarChar, 15)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = MachineSize

            args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = UpdatedBy

            args(4) = New SqlParameter("@DateUpdated", SqlDbType.DateTime)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = DateUpdated

            args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSize_Update", args)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' The delete carries the row version the caller last read, sent as an 8-byte Timestamp.
        ''' The procedure's result is ignored, and only an exception gives -1.
        ''' </summary>
        Public Shared Function DeleteMachineSize(ByVal MachineSizeID As Integer, ByVal UpdateVer As Byte()) As Integer

            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@MachineSizeID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSizeID

            args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = UpdateVer


            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSize_Delete", args)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' UpdateVer and MachineSizeID are both sent in and read back. After a 0 return they hold
        ''' what the procedure put in those parameters, ready to pass to UpdateMachineSize or
        ''' DeleteMachineSize.
        ''' </summary>
        Public Shared Function InsertMachineSize(ByVal MachineID As Integer, ByVal MachineSize As String, ByVal UpdatedBy As Integer, ByVal DateUpdated As Date, ByRef UpdateVer As Byte(), ByRef MachineSizeID As Integer) As Integer

            Dim args(5) As SqlParameter
            args(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineID

            args(1) = New SqlParameter("@MachineSize", SqlDbType.NVarChar, 15)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = MachineSize

            args(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = UpdatedBy

            args(3) = New SqlParameter("@DateUpdated", SqlDbType.DateTime)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = DateUpdated

            args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(4).Direction = ParameterDirection.InputOutput
            args(4).Value = UpdateVer

            args(5) = New SqlParameter("@MachineSizeID", SqlDbType.Int)
            args(5).Direction = ParameterDirection.InputOutput
            args(5).Value = MachineSizeID

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSize_Insert", args)
                ' Outputs are read only after ExecuteScalar has run. If UpdateVer comes back
                ' DBNull, the cast throws and neither argument changes. If only MachineSizeID is
                ' DBNull, UpdateVer has already been assigned when CInt throws and -1 is returned.
                UpdateVer = DirectCast(args(4).Value, Byte())
                MachineSizeID = CInt(args(5).Value)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

#Region "Properties"

        ''' <summary>
        ''' These are plain wrappers over the fields with no validation, such as the 15-character
        ''' limit the parameters apply. They affect only this instance.
        ''' </summary>
        Public Property MachineSizeID() As Integer
            Get
                Return m_MachineSizeID
            End Get
            Set(ByVal Value As Integer)
                m_MachineSizeID = Value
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

        Public Property MachineSize() As String
            Get
                Return m_MachineSize
            End Get
            Set(ByVal Value As String)
                m_MachineSize = Value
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

        Public Property DateUpdated() As Date
            Get
                Return m_DateUpdated
            End Get
            Set(ByVal Value As Date)
                m_DateUpdated = Value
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

#End Region

    End Class
End Namespace
