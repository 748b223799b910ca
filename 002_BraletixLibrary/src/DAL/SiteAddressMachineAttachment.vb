Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Collections.Generic

Namespace DAL
	Public Class SiteAddressMachineAttachment
		Public Sub New()
		End Sub

		''' <summary>
		''' Returns the whole DataSet from the "get" branch, so callers can use every result set it
		''' produces.
		''' </summary>
		Public Shared Function getSiteAddressMachineAttachment(ByVal SiteAddressID As Long) As DataSet
			Dim params(1) As SqlParameter
			params(0) = New SqlParameter("@ID", SqlDbType.BigInt)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = SiteAddressID

			params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = "get"

			Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressMachineAttachment", params)
		End Function

		''' <summary>
		''' Filters by both site address and machine through the "get_site_attachment" branch, and
		''' returns only the first table.
		''' </summary>
		Public Shared Function getMachineAttachment(ByVal SiteAddressID As Long, ByVal MachineID As Long) As DataTable
			Dim params(2) As SqlParameter
			params(0) = New SqlParameter("@ID", SqlDbType.BigInt)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = SiteAddressID

			params(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = MachineID

			params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
			params(2).Direction = ParameterDirection.Input
			params(2).Value = "get_site_attachment"

			Dim ds As DataSet = Nothing
			ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressMachineAttachment", params)

			Return ds.Tables(0)
		End Function


		''' <summary>
		''' Expects rows with MachineID, AttachmentID and chk. It makes one procedure call per
		''' distinct machine and always returns True, since errors propagate as exceptions. An empty
		''' table makes no calls.
		''' </summary>
		Public Shared Function save(ByVal SiteAddressID As Long, data As DataTable) As Boolean
			Dim machines As New List(Of Long)
			For Each dr As DataRow In data.Rows
				' Collects the distinct machine IDs in the order they are first seen, so each
				' machine is saved only once even when it spans many rows.
				If machines.Contains(dr("MachineID")) = False Then
					machines.Add(dr("MachineID"))
				End If
			Next

			Dim addIDs As String = ""
			Dim delIDs As String = ""

			For Each machineid As Long In machines
				' Both lists are cleared for each machine so that IDs from one machine never reach
				' the next machine's call.
				addIDs = ""
				delIDs = ""
				' Example: rows (5,1,True), (5,2,False), (5,3,True), (7,4,True) produce a call for
				' machine 5 with add "1,3" and delete "2", then a call for machine 7 with add "4"
				' and delete "". A DBNull in chk would fail the If test.
				For Each dr As DataRow In data.Select("machineID=" & machineid)
					If dr("chk") Then
						' The IIf adds a comma only once the list already has an entry, so the
						' list never starts with a separator.
						addIDs = addIDs & (IIf(addIDs.Length > 0, ",", "") & dr("AttachmentID").ToString)
					Else
						delIDs = delIDs & (IIf(delIDs.Length > 0, ",", "") & dr("AttachmentID").ToString)
					End If
				Next

				Dim param(4) As SqlParameter
				param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
				param(0).Direction = ParameterDirection.Input
				param(0).Value = "save"
				param(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
				param(1).Direction = ParameterDirection.Input
				param(1).Value = machineid
				param(2) = New SqlParameter("@ID", SqlDbType.BigInt)
				param(2).Direction = ParameterDirection.Input
				param(2).Value = SiteAddressID
				param(3) = New SqlParameter("@AddAttachmentIDs", SqlDbType.VarChar)
				param(3).Direction = ParameterDirection.Input
				' An empty list is sent as "" rather than NULL, and the procedure receives both
				' lists in one call per machine.
				param(3).Value = addIDs
				param(4) = New SqlParameter("@DelAttachmentIDs", SqlDbType.VarChar)
				param(4).Direction = ParameterDirection.Input
				param(4).Value = delIDs
				Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressMachineAttachment", param)
			Next

			Return True
		End Function

	End Class
End Namespace
