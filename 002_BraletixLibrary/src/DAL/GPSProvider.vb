' Represents a GPS provider row, with its ID and name, and gives shared access to the GPSProvider
' table. getGPSProviderByID looks up a provider's name and sorts it into a GPSProviderType by
' matching text; GPSLoginInfo uses this to decide which credentials are required. The select,
' insert, update and delete methods call the GPSProvider_* stored procedures. They log failures
' through LogError and report them as Nothing or -1 instead of throwing. getGPSProviderByID has no
' handler and lets database errors reach its caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Braletix.Library.DAL

Namespace DAL

    Public Class GPSProvider
        
        Private m_GPSProviderID As Integer = 0

        Private m_ProviderName As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal GPSProviderID As Int32, ByVal ProviderName As String)
            m_GPSProviderID = GPSProviderID
            m_ProviderName = ProviderName
        End Sub

        ''' <summary>
        ''' Expects GPSProviderID and ProviderName columns whose values convert to Integer and
        ''' String, as the rows from GPSProvider_Select and GPSProvider_SelectAll are read here.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_GPSProviderID = Data("GPSProviderID")
            m_ProviderName = Data("ProviderName")
        End Sub
        
        ''' <summary>
        ''' The type is chosen from ProviderName, not from the ID, so the GPSProviderType numbers do
        ''' not have to match the table's IDs. A missing ID or an unrecognised name gives None.
        ''' </summary>
        Public Shared Function getGPSProviderByID(GPSProviderID As Integer) As GPSProviderType

            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@GPSProviderID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = GPSProviderID

            Dim sql As String = "select ProviderName from GPSProvider where GPSProviderID=@GPSProviderID"

            Dim RecordSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, Params)

            If RecordSet.Tables(0).Rows.Count > 0 Then
                Dim p_name As String = RecordSet.Tables(0).Rows(0)("ProviderName")

                ' Only Track365 needs an exact match. The rest are case-sensitive substring tests
                ' checked in this order, and the first hit wins, so a name such as "Navman
                ' ioTrack" gives Navman. "DataInTran" also matches names that contain
                ' "DataInTrans".
                If p_name = "Track365" Then
                    Return GPSProviderType.Track365
                ElseIf p_name.IndexOf("Navman") >= 0 Then
                    Return GPSProviderType.Navman
                ElseIf p_name.IndexOf("DataInTran") >= 0 Then
                    Return GPSProviderType.DataInTrans
                ElseIf p_name.IndexOf("FleetLocate") >= 0 Then
                    Return GPSProviderType.FleetLocateAU
                ElseIf p_name.Contains("Eziway") Then 
                    Return GPSProviderType.EziwayTech
                ElseIf p_name.Contains("ioTrack") Then
                    Return GPSProviderType.ioTrack
                ElseIf p_name.Contains("Teletrac") Then
                    Return GPSProviderType.TeletracTN360
                Else
                    Return GPSProviderType.None  
                End If
            Else
                Return GPSProviderType.None
            End If

        End Function

        ''' <summary>
        ''' None (100) is the result for any name that matches no provider. These values are
        ''' separate from the database GPSProviderID.
        ''' </summary>
        Enum GPSProviderType As Integer
            Navman = 1
            Track365 = 2
            DataInTrans = 3
            FleetLocateAU = 4
            EziwayTech = 5
            ioTrack = 6
            TeletracTN360 = 7

            None = 100
        End Enum

        ''' <summary>
        ''' Returns the raw DataSet, or Nothing after logging when the procedure fails.
        ''' </summary>
        Public Shared Function SelectAllGPSProvider() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_SelectAll")
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds one GPSProvider for each row of the first result table. On any error it logs and
        ''' returns Nothing rather than an empty or partial list, so callers must check for Nothing.
        ''' </summary>
        Public Shared Function SelectAllAsListGPSProvider() As List(Of GPSProvider)

            Dim _result As New List(Of GPSProvider)
            Try

                Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_SelectAll")
                For Each oRow As DataRow In ds.Tables(0).Rows
                    _result.Add(New GPSProvider(oRow))
                Next

                Return _result
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        Public Shared Function SelectGPSProvider(ByVal GPSProviderID As Int32) As GPSProvider
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@GPSProviderID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = GPSProviderID
            Try
                Dim RecordSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_Select", Params)
                ' These guards return Nothing when the procedure yields no table or no row; if
                ' several rows come back, only the first is used.
                If RecordSet Is Nothing Then Return Nothing
                If RecordSet.Tables.Count < 1 Then Return Nothing
                If RecordSet.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New GPSProvider(RecordSet.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function


        Public Shared Function UpdateGPSProvider(ByVal GPSProviderID As Int32, ByVal ProviderName As String) As Integer
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@GPSProviderID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = GPSProviderID

            Params(1) = New SqlParameter("@ProviderName", SqlDbType.NVarChar, 100)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = ProviderName

            Try
                ' The scalar result is ignored: 0 means the call completed, and -1 means it threw
                ' and was logged.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_Update", Params)
                Return 0
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        Public Shared Function DeleteGPSProvider(ByVal GPSProviderID As Int32) As Integer
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@GPSProviderID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = GPSProviderID

            Try
                ' Follows the same convention as UpdateGPSProvider: 0 when the procedure runs, -1
                ' after a logged failure.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_Delete", Params)
                Return 0
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        Public Shared Function InsertGPSProvider(ByVal ProviderName As String, ByRef GPSProviderID As Int32) As Integer
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ProviderName", SqlDbType.NVarChar, 100)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = ProviderName

            Params(1) = New SqlParameter("@GPSProviderID", SqlDbType.Int, 4)
            ' InputOutput sends the caller's current value in and lets the procedure return the
            ' new key in the same parameter.
            Params(1).Direction = ParameterDirection.InputOutput
            Params(1).Value = GPSProviderID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "GPSProvider_Insert", Params)

                ' Read after execution so that the caller's ByRef variable receives the ID. On
                ' failure the variable keeps its original value and -1 is returned.
                GPSProviderID = Params(1).Value

                Return 0
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

        Public Property GPSProviderID() As Integer
            Get
                Return m_GPSProviderID
            End Get
            Set(value As Integer)
                m_GPSProviderID = value
            End Set
        End Property

        Public Property ProviderName() As String
            Get
                Return m_ProviderName
            End Get
            Set(ByVal value As String)
                m_ProviderName = value
            End Set
        End Property

    End Class

End Namespace
