Imports Braletix.Library

''' <summary>
''' The desktop program's start: the local settings and connections from
''' AppConfigFiles/ConfigFile.xml beside the exe, the shared module on the active connection, then
''' the Reports Centre.
''' </summary>
Module StartUp

    Sub Main()
        Dim settings As New ConfigFileMethods
        settings.LoadSettings()
        SharedModule.InitSharedModule(GlobalApp.ActiveConnection.ClientID, GlobalApp.ActiveConnection.ConnectionString)
        Application.Run(New ReportsCenter())
    End Sub

End Module
