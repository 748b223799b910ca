' Sets process-wide state for one client. It registers the active connection with its client id
' and connection string, gives the connection string to the library and the attachment component,
' loads the system settings and sets the current user.
Imports System.Data
Imports Braletix.Library.Utils
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Public Class SharedModule
    Public Shared Sub InitSharedModule(ByVal clientid As String, ByVal cnn As String)
        ' Replaces any previously active connection with a new one marked as selected.
        Braletix.Library.GlobalApp.ActiveConnection = New BraletixConnection
        Braletix.Library.GlobalApp.ActiveConnection.ClientID = clientid
        Braletix.Library.GlobalApp.ActiveConnection.ConnectionString = cnn
        Braletix.Library.GlobalApp.ActiveConnection.isSelected = True

        ' Assigned before the query below, which reads this same ConnectionString.
        ConnectionString = cnn
        _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = cnn

        Braletix.Library.GlobalApp.Settings = DAL.SystemSettingsExtended.SelectTopSystemSetting()
        ' The current user becomes the administrator with the lowest UserId. With no
        ' administrator row the current user is left unset.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 * from [User] where isAdministrator=1 order by [UserId]")

        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            GlobalApp.currentUser = New Braletix.Library.DAL.User(ds.Tables(0).Rows(0))
        End If

    End Sub

End Class
