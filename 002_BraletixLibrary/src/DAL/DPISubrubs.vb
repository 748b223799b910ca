' Shared data-access calls for suburb data and an Excel price-list import, each a direct SqlHelper
' call against the shared ConnectionString, with no state kept between calls.
Imports Braletix.Library.Common
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class DPISubrubs

        Public Shared Function SelectAll() As DataSet

            Try

                ' On failure this logs and returns Nothing without a message box, so callers must
                ' check for Nothing.
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DPISubrubs_SelectAll", Nothing)

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        Public Shared Sub EmptyImportList()

            ' Empties the staging table with a plain-text TRUNCATE. ExecuteScalar's result is
            ' ignored, and any error reaches the caller.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Truncate table Tmp_ImportPriceList", Nothing)

        End Sub

        ''' <summary>
        ''' Runs the import procedure in mode "IMPORT" for the given user. Nothing catches here, so
        ''' a failure is thrown to the caller.
        ''' </summary>
        Public Shared Sub PerformImportFromExcel(userid As Integer)

            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@user", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userid

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "IMPORT"


            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "ImportDPISuburbsFromExcel", params)

        End Sub

    End Class
End Namespace
