' Runs the AttachmentSize_SelectAll_ByAttachmentID stored procedure with one attachment ID and
' returns the raw DataSet; any exception is logged through Errors.LogError.Write and Nothing is
' returned, so callers must test for Nothing.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class AttachmentSizeExtended


        Public Shared Function SelectAttachmentSizesByAttachmentID(ByVal AttachmentID As Integer) As DataSet
            Dim args(0) As SqlParameter

            args(0) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AttachmentID
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AttachmentSize_SelectAll_ByAttachmentID", args)

            Catch ex As System.Exception
                Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
    End Class
End Namespace
