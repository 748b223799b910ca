Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class MachineSizeExtended

        ''' <summary>
        ''' Runs the MachineSize_SelectAll_By_MachineID stored procedure and returns its result sets
        ''' as a DataSet.
        ''' </summary>
        Public Shared Function SelectMachineSizesByMachineID(AttachmentID As Integer) As DataSet

            Dim args(0) As SqlParameter
            ' The AttachmentID argument is bound to the @MachineID parameter.
            args(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentID

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MachineSize_SelectAll_By_MachineID", args)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            ' Reached only after an exception has been logged, so callers get Nothing instead of
            ' an exception and must check for it.
            Return Nothing

        End Function
    End Class
End Namespace
