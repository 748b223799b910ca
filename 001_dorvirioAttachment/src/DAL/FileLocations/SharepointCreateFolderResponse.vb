Namespace DAL.FileLocations
''' <summary>
''' Carries the id and name read from a folder-creation response.
''' </summary>
Public Class SharepointCreateFolderResponse
    Public Property id As String
    Public Property name As String
End Class

''' <summary>
''' Its parentReference holds the id of the destination folder.
''' </summary>
Public Class ChangeFileFolderModel
    Public Property parentReference As ChangeFileFolder
End Class
Public Class ChangeFileFolder
    Public Property id As String
End Class
End Namespace
