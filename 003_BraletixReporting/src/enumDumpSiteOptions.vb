Namespace Global.Braletix.Library

    ''' <summary>
    ''' The filterMode that DAL.DumpSite.SelectAllDumpSite passes to DumpSite_SelectAll. 1 is that
    ''' call's default, the active dump sites.
    ''' </summary>
    Public Enum enumDumpSiteOptions
        IncludeActive = 1
    End Enum

End Namespace
