' Works on the pairs by parent: one function returns every pair for a parent as a DataSet, and the
' other removes them and reports the outcome as a DataLayerResult. Both write the message and
' stack trace to the error log instead of throwing, so callers must check for Nothing or
' StoredProcFailure.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
	Public Class MachineSearchInclusionExtended


		Public Shared Function MachineSearchInclusion_SelectAllByParent(ParentMachineID As Long) As DataSet
			Dim Params(0) As SqlParameter

			Params(0) = New SqlParameter("@ParentMachineID", SqlDbType.Int, 0)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = ParentMachineID

			Try

				Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
					"MachineSearchInclusion_SelectAllByParent", Params)

			Catch ex As Exception
				Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
			End Try

			Return Nothing
		End Function

		Public Shared Function DeleteAllByParent(ParentMachineID As Integer) As DataLayerResult

			Dim Params(0) As SqlParameter

			Params(0) = New SqlParameter("@ParentMachineID", SqlDbType.Int, 0)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = ParentMachineID

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,
					 "MachineSearchInclusion_DeleteAll", Params)
				' Success only means the procedure ran without raising an exception; whatever
				' ExecuteScalar returns is discarded.
				Return DataLayerResult.Success
			Catch ex As Exception
				Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
				Return DataLayerResult.StoredProcFailure
			End Try

		End Function

	End Class
End Namespace
