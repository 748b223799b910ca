' Enumerates comparison outcomes; Unknown is zero, the default for unset values.
Imports System.Data.SqlClient
Imports System.Web
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Enum FileSizeCompareResponse
    Unknown = 0
    Smaller = 1
    Equal = 2
    Larger = 3
End Enum

End Namespace
