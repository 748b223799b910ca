' Maps one machine setup record between SQL Server and a plain object. The DataRow constructor
' turns a result row into fields, and shared methods call stored procedures through SqlHelper to
' select, update, delete and insert. Read methods return Nothing on failure. Write methods return
' 0 on success and -1 after logging any exception through LogError.Write, so no database error
' reaches the caller. The shared write methods take every value as separate arguments rather than
' reading an instance, so the fields change only through constructors and properties.
Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class MachineSetup

        Private m_MachineSetupID As Integer = 0
        Private m_MachineID As Integer = 0
        Private m_AttachmentID As Integer = 0
        Private m_RateExcGST As Double = 0
        Private m_RateIncGST As Double = 0
        ''' <summary>
        ''' Nothing for a Date gives its default value in year 1, which lies before the SQL DateTime
        ''' range. A value left unset here and passed to the update or insert therefore makes that
        ''' call fail and return -1.
        ''' </summary>
        Private m_LastUpdated As Date = Nothing
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Row version bytes read from the UpdateVer column and sent back as an 8-byte Timestamp
        ''' parameter; they stay Nothing until loaded from a row or set.
        ''' </summary>
        Private m_UpdateVer As Byte() = Nothing

        Public Sub New()

        End Sub

        Public Sub New(ByVal MachineSetupID As Integer, ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal RateExcGST As Double, ByVal RateIncGST As Double, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte())
            m_MachineSetupID = MachineSetupID
            m_MachineID = MachineID
            m_AttachmentID = AttachmentID
            m_RateExcGST = RateExcGST
            m_RateIncGST = RateIncGST
            m_LastUpdated = LastUpdated
            m_UpdatedBy = UpdatedBy
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' Expects a row carrying all eight columns by name. Only the two rate columns may be
        ''' DBNull, which leaves them at 0. A DBNull in any other column makes CInt, CDate or
        ''' DirectCast throw to the caller.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_MachineSetupID = CInt(Data("MachineSetupID"))
            m_MachineID = CInt(Data("MachineID"))
            m_AttachmentID = CInt(Data("AttachmentID"))
            If Not TypeOf (Data("RateExcGST")) Is DBNull Then m_RateExcGST = CDbl(Data("RateExcGST"))
            If Not TypeOf (Data("RateIncGST")) Is DBNull Then m_RateIncGST = CDbl(Data("RateIncGST"))
            m_LastUpdated = CDate(Data("LastUpdated"))
            m_UpdatedBy = CInt(Data("UpdatedBy"))
            m_UpdateVer = DirectCast(Data("UpdateVer"), Byte())
        End Sub

        ''' <summary>
        ''' Returns the raw DataSet from MachineSetup_SelectAll, or Nothing if the call throws, so
        ''' callers must test for Nothing before reading Tables.
        ''' </summary>
        Public Shared Function SelectAllMachineSetup() As DataSet

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSetup_SelectAll")
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Builds one MachineSetup per row of the first table, so an empty table gives an empty
        ''' list. Any failure, including a missing DataSet or a row that does not convert, is logged
        ''' and gives Nothing, and rows already added are dropped with the list.
        ''' </summary>
        Public Shared Function SelectAllAsListMachineSetup() As List(Of MachineSetup)

            Dim res_ As New List(Of MachineSetup)
            Try
                Dim res As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSetup_SelectAll")
                For Each r As DataRow In res.Tables(0).Rows
                    res_.Add(New MachineSetup(r))
                Next
                Return res_
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns Nothing when no DataSet, no table or no row comes back, or when the call throws,
        ''' so Nothing does not tell a missing record from an error. Only the first row is used if
        ''' several return.
        ''' </summary>
        Public Shared Function SelectMachineSetup(ByVal MachineSetupID As Integer) As MachineSetup

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@MachineSetupID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSetupID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSetup_Select", args)
                If (ds Is Nothing) Then
                    Return Nothing
                End If
                If (ds.Tables.Count < 1) Then
                    Return Nothing
                End If
                If (ds.Tables(0).Rows.Count < 1) Then
                    Return Nothing
                End If

                Return New MachineSetup(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Sends every column, including LastUpdated and UpdatedBy exactly as given, to
        ''' MachineSetup_Update. The scalar result is discarded, so 0 means only that no exception
        ''' was raised, not that a row changed.
        ''' </summary>
        Public Shared Function UpdateMachineSetup(ByVal MachineSetupID As Integer, ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal RateExcGST As Double, ByVal RateIncGST As Double, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte()) As Integer

            Dim args(7) As SqlParameter
            args(0) = New SqlParameter("@MachineSetupID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSetupID

            args(1) = New SqlParameter("@MachineID", SqlDbType.Int)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = MachineID

            args(2) = New SqlParameter("@AttachmentID", SqlDbType.Int)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = AttachmentID

            ' Money keeps four decimal places, so for a Double such as 1.23456 the digits beyond
            ' the fourth place are not kept and do not come back on a later read.
            args(3) = New SqlParameter("@RateExcGST", SqlDbType.Money)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = RateExcGST

            args(4) = New SqlParameter("@RateIncGST", SqlDbType.Money)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = RateIncGST

            args(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = LastUpdated

            args(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            args(6).Direction = ParameterDirection.Input
            args(6).Value = UpdatedBy

            ' Timestamp with size 8 matches the row version bytes read by the DataRow constructor,
            ' so the value from a loaded instance can be passed back unchanged.
            args(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(7).Direction = ParameterDirection.Input
            args(7).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSetup_Update", args)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Only the key is sent, with no UpdateVer as the update has. The scalar result is ignored,
        ''' so 0 means only that no exception was raised.
        ''' </summary>
        Public Shared Function DeleteMachineSetup(ByVal MachineSetupID As Integer) As Integer

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@MachineSetupID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineSetupID


            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSetup_Delete", args)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' MachineSetupID is sent in and read back after the call, so the caller's variable
        ''' receives whatever the procedure leaves in that parameter. UpdateVer goes in as input
        ''' only, so the caller does not get the new row version from this call.
        ''' </summary>
        Public Shared Function InsertMachineSetup(ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal RateExcGST As Double, ByVal RateIncGST As Double, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte(), ByRef MachineSetupID As Integer) As Integer

            Dim args(7) As SqlParameter
            args(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = MachineID

            args(1) = New SqlParameter("@AttachmentID", SqlDbType.Int)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = AttachmentID

            args(2) = New SqlParameter("@RateExcGST", SqlDbType.Money)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = RateExcGST

            args(3) = New SqlParameter("@RateIncGST", SqlDbType.Money)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = RateIncGST

            args(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = LastUpdated

            args(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = UpdatedBy

            args(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            args(6).Direction = ParameterDirection.Input
            args(6).Value = UpdateVer

            args(7) = New SqlParameter("@MachineSetupID", SqlDbType.Int)
            args(7).Direction = ParameterDirection.InputOutput
            args(7).Value = MachineSetupID

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "MachineSetup_Insert", args)
                ' Output values are available only after ExecuteScalar has run. If the value is
                ' DBNull, CInt throws, the method returns -1 and the caller's MachineSetupID keeps
                ' its earlier value.
                MachineSetupID = CInt(args(7).Value)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

#Region "Properties"

        ''' <summary>
        ''' These are plain wrappers over the fields with no checks. Setting them changes only this
        ''' instance, since no method here writes an instance back to the database.
        ''' </summary>
        Public Property MachineSetupID() As Integer
            Get
                Return m_MachineSetupID
            End Get
            Set(ByVal Value As Integer)
                m_MachineSetupID = Value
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

        Public Property AttachmentID() As Integer
            Get
                Return m_AttachmentID
            End Get
            Set(ByVal Value As Integer)
                m_AttachmentID = Value
            End Set
        End Property

        Public Property RateExcGST() As Double
            Get
                Return m_RateExcGST
            End Get
            Set(ByVal Value As Double)
                m_RateExcGST = Value
            End Set
        End Property

        Public Property RateIncGST() As Double
            Get
                Return m_RateIncGST
            End Get
            Set(ByVal Value As Double)
                m_RateIncGST = Value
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

        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(ByVal Value As Integer)
                m_UpdatedBy = Value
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
