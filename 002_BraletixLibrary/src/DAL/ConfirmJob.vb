' Carries a job confirmation: the job ID, read and written through a private field under the JSON
' name jobID, with a status code and supplier contact ID.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json

Namespace DAL

Public Class ConfirmJob
    Private mbookingID As Long
    <JsonProperty("jobID")>
    Public Property jobID As Long
        Get
            Return mbookingID
        End Get
        Set(value As Long)
            mbookingID = value
        End Set
    End Property
    Public Property status As Integer
    Public Property supplierContactID As Long
End Class

End Namespace
