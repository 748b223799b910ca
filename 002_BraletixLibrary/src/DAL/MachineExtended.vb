' Reads and writes machine data through SqlHelper, using the connection string from Utils; each
' method is a static call that builds its own parameter array and runs one command. Most lookups
' go through the single stored procedure spAssetTypeScreen, which picks its query by the @mode
' string. They then read the first row of the first result table and fall back to Nothing, 0, ""
' or False when no row comes back. Off-hire inspection checklist rows are read with inline SQL,
' pruned by MachineOffHireInspection_DeleteBeforeSave and written one at a time by
' Save_MachineOffHireInspection. No state is kept between calls.
Imports System.Data.SqlClient
Imports Braletix.Library.DAL.BookingPickUpDelivery
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
    Public Class MachineExtended

        Public Const DeliveryPickup As String = "Delivery & Pickup"

        ''' <summary>
        ''' Returns the stored drag icon bytes for a machine, or Nothing when the procedure returns
        ''' no row or the DragIcon cell is DBNull. The DBNull test is needed because converting
        ''' DBNull to a Byte array throws.
        ''' </summary>
        Public Shared Function getDragIcon(MachineID As Integer) As Byte()

            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "drag_icon"

            parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = MachineID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("DragIcon")) Then
                Return ds.Tables(0).Rows(0)("DragIcon")
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Writes the icon straight to the Machine table with inline SQL rather than through
        ''' spAssetTypeScreen. Passing Nothing stores DBNull, after which getDragIcon returns
        ''' Nothing for that machine.
        ''' </summary>
        Shared Sub saveDragIcon(MachineID As Integer, DragIcon As Byte())
            Dim parameters(1) As SqlParameter


            parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = MachineID

            parameters(1) = New SqlParameter("@DragIcon", SqlDbType.Image)
            parameters(1).Direction = ParameterDirection.Input
            ' A parameter whose Value is Nothing counts as not supplied and makes the command
            ' fail, so DBNull is sent instead.
            If DragIcon Is Nothing Then
                parameters(1).Value = DBNull.Value
            Else
                parameters(1).Value = DragIcon
            End If
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update Machine set DragIcon=@DragIcon where MachineId=@MachineId", parameters)

        End Sub

        ''' <summary>
        ''' Looks a machine up by name through the machine_id_by_name mode. When several rows come
        ''' back the first one wins, and 0 means no match, so callers must treat 0 as not found.
        ''' </summary>
        Public Shared Function GetMachineIDFromName(ByVal name As String) As Integer
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "machine_id_by_name"

            parameters(1) = New SqlParameter("@name", SqlDbType.VarChar, 255)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = name

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("machineId")
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Hands back the whole first row produced by the allow_deactive mode, or Nothing when
        ''' there is none; the caller reads whatever columns it needs from it.
        ''' </summary>
        Public Shared Function testAllowDeactive(ByVal MachineID As Integer) As DataRow
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "allow_deactive"

            parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = MachineID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns an empty string when no row comes back; ToString also turns a DBNull MachineName
        ''' into an empty string, so callers see both cases the same way.
        ''' </summary>
        Public Shared Function getMachineName(MachineID As Integer) As String
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "machine_name_by_id"

            parameters(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = MachineID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("MachineName").ToString
            Else
                Return ""
            End If
        End Function
        Public Shared Function getMachineName_BySupplierMachineID(SuppliermachineId As Integer) As String
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "machine_name_by_SupplierMachineID"

            parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = SuppliermachineId

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("MachineName").ToString
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' Returns True when the count_bookings mode reports at least one booking for the machine,
        ''' read from column sl. Rows(0) is read without a count check, so the procedure must always
        ''' return that row.
        ''' </summary>
        Shared Function CheckBookingsForMachine(MachineID As Integer) As Boolean

            Dim sqlParameters(1) As SqlParameter
            sqlParameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MachineID
            sqlParameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = "count_bookings"

            Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", sqlParameters)

            ' The cell is an Object, so the comparison is resolved at run time: sl = 3 gives True,
            ' and sl = 0 gives False.
            Return Ds.Tables(0).Rows(0)("sl") > 0
        End Function
        ''' <summary>
        ''' excludeCustomFilter goes to the procedure as a bit and defaults to True; the whole
        ''' DataSet is returned so callers pick the table they need.
        ''' </summary>
        Public Shared Function SelectAllMachine_NameAndId(Optional ByVal excludeCustomFilter As Boolean = True) As DataSet
            Dim sqlParameters(0) As SqlParameter
            sqlParameters(0) = New SqlParameter("@excludeCustomFilter", SqlDbType.Bit)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = excludeCustomFilter
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_SelectAll_NameAndId", sqlParameters)
        End Function

        ''' <summary>
        ''' Returns the machines linked to one supplier contact, taken from the first result table
        ''' of spMachineByOperator.
        ''' </summary>
        Public Shared Function MachineByOperator(ByVal SupplierContactID As Int64) As DataTable
            Dim sqlParameters(1) As SqlParameter
            sqlParameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)

            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = SupplierContactID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMachineByOperator", sqlParameters).Tables(0)
        End Function

        ''' <summary>
        ''' Converts the TransportationRequired cell of the first row to Boolean; a machine that
        ''' yields no row is treated as not needing transport.
        ''' </summary>
        Public Shared Function isTransportationRequired(ByVal MachineID As Int64) As Boolean
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = MachineID

            parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "isTransportationRequired"


            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("TransportationRequired")
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Writes any error to the log with its message and stack trace and returns Nothing, so
        ''' callers must check for Nothing before using the DataSet.
        ''' </summary>
        Public Shared Function SelectAllMachine_OwnFleet() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_SelectAll_OwnFleet")
            Catch Ex As Exception
                LogError.Write(Ex.Message & vbNewLine & Ex.StackTrace, Ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Sends only the ForSMSTemplateSetting mode, with no machine id, and returns the first
        ''' result table unchanged.
        ''' </summary>
        Public Shared Function SelectAllMachine_ForSMSTemplateSetting() As DataTable
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "ForSMSTemplateSetting"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Runs list mode with a machine id and a small-integer filter_mode, both passed through
        ''' unchanged; the procedure decides how filter_mode narrows the list.
        ''' </summary>
        Public Shared Function getAllAssetTypes(MachineID As Integer, filter_mode As Integer) As DataTable
            Dim parameters(2) As SqlParameter


            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "list"
            parameters(1) = New SqlParameter("@Id", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = MachineID
            parameters(2) = New SqlParameter("@filter_mode", SqlDbType.SmallInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = filter_mode


            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters).Tables(0)
        End Function
        ''' <summary>
        ''' Stores the SMS template text for one machine through Machine_UpdateSMSTemplate, and any
        ''' database error reaches the caller. GetMachineSMSTemplate reads the value back from the
        ''' SMSFormat column.
        ''' </summary>
        Public Shared Sub UpdateMachineSMSTemplaye(ByVal MachineID As Integer,
                                             ByVal SMSTemplate As String)

            Dim sqlParameters(1) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MachineID
            sqlParameters(1) = New SqlParameter("@SMSFormat", SqlDbType.NVarChar)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = SMSTemplate
            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_UpdateSMSTemplate", sqlParameters)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Returns String.Empty both when the machine has no row and when its SMSFormat is DBNull,
        ''' because ToString maps DBNull to an empty string.
        ''' </summary>
        Public Shared Function GetMachineSMSTemplate(MachineID As Integer) As String
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = MachineID

            parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "SMSTemplate"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetTypeScreen", parameters)

            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("SMSFormat").ToString
            Else
                Return String.Empty
            End If
        End Function
        ''' <summary>
        ''' Builds a Machine from the first row matched by name. It returns Nothing for a missing
        ''' DataSet, no table or no row, and also after a logged error. The Using block disposes the
        ''' DataSet once the Machine has been built from its row.
        ''' </summary>
        Public Shared Function SelectMachine_ByName(ByVal machineName As String) As Machine
            Dim sqlParameters(0) As SqlParameter
            sqlParameters(0) = New SqlParameter("@MachineName", SqlDbType.NVarChar, 255)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = machineName
            Try
                Using Result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Machine_Select_ByMachineName", sqlParameters)
                    If Result Is Nothing OrElse Result.Tables.Count = 0 OrElse Result.Tables(0).Rows.Count = 0 Then Return Nothing
                    Return New Machine(Result.Tables(0).Rows(0))
                End Using
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)

            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Gathers off-hire inspection report data for an Id whose meaning depends on sourceType.
        ''' The enum is sent as its numeric value in a SmallInt parameter, and every result table is
        ''' returned.
        ''' </summary>
        Public Shared Function rptOffhireInspection(ByVal Id As Long, ByVal sourceType As TransportDataTypes) As DataSet

            Dim parameters(2) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "report"

            parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = Id


            parameters(2) = New SqlParameter("@sourceType", SqlDbType.SmallInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = sourceType


            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptOffhireInspection", parameters)
        End Function
        ''' <summary>
        ''' Returns True when the machine has at least one inspection checklist row; only existence
        ''' matters, since each row selects the constant 1.
        ''' </summary>
        Public Shared Function isMachineHasInspection(ByVal MachineID As Int64) As Boolean

            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@MachineId", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = MachineID

            Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select 1 from MachineOffHireInspection where MachineId=@MachineId order by DisplayOrder", parameters).Tables(0)
            Return dt.Rows.Count > 0
        End Function
        ''' <summary>
        ''' Returns every column of the machine's inspection checklist rows, sorted by DisplayOrder
        ''' so callers receive them in display sequence.
        ''' </summary>
        Public Shared Function getMachineOffHireInspection(ByVal MachineID As Int64) As DataTable

            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@MachineId", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = MachineID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from MachineOffHireInspection where MachineId=@MachineId order by DisplayOrder", parameters).Tables(0)
        End Function
        ''' <summary>
        ''' Deletes the machine's checklist rows except those whose Id appears in the
        ''' comma-separated Ids. Each part is trimmed and kept only if it parses as Long. For
        ''' example, MachineID 5 with Ids "3, x,7" keeps 3 and 7 and runs delete where MachineId=5
        ''' and Id not in (3,7).
        ''' </summary>
        Public Shared Sub MachineOffHireInspection_DeleteBeforeSave(ByVal MachineID As Int64, ByVal Ids As String)
            Dim idList As New List(Of String)()
            If Ids IsNot Nothing Then
                For Each idPart As String In Ids.Split(","c)
                    Dim idValue As Long
                    If Long.TryParse(idPart.Trim(), idValue) Then idList.Add(idValue.ToString())
                Next
            End If
            Dim qry As String = String.Format("delete from MachineOffHireInspection where MachineId={0}", MachineID)
            ' When Ids is Nothing, empty or has no numeric part, the condition is left off and
            ' every checklist row of the machine is deleted.
            If idList.Count > 0 Then qry &= " and Id not in (" + String.Join(",", idList) + ")"
            ' The values are already written into the query text, so no parameters are passed.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, qry, Nothing)

        End Sub
        ''' <summary>
        ''' Sends one checklist row, with its Id, item text, check text and display order, to
        ''' save_MachineOffHireInspection and returns the id column of the first row the procedure
        ''' gives back.
        ''' </summary>
        Public Shared Function Save_MachineOffHireInspection(ByVal Id As Long,
                                             ByVal MachineID As Int64,
                                             ByVal Item As String,
                                             ByVal CheckFor As String,
                                             ByVal displayOrder As Integer) As Long
            Dim sqlParameters(4) As SqlParameter

            sqlParameters(0) = New SqlParameter("@MachineId", SqlDbType.BigInt)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = MachineID

            sqlParameters(1) = New SqlParameter("@Item", SqlDbType.NVarChar, 255)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = Item
            sqlParameters(2) = New SqlParameter("@CheckFor", SqlDbType.NVarChar, 255)
            sqlParameters(2).Direction = ParameterDirection.Input
            sqlParameters(2).Value = CheckFor

            sqlParameters(3) = New SqlParameter("@id", SqlDbType.BigInt)
            sqlParameters(3).Direction = ParameterDirection.Input
            sqlParameters(3).Value = Id

            sqlParameters(4) = New SqlParameter("@displayOrder", SqlDbType.Int)
            sqlParameters(4).Direction = ParameterDirection.Input
            sqlParameters(4).Value = displayOrder

            ' Rows(0) is read directly, so the call only succeeds when the procedure returns a row
            ' with an id column.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_MachineOffHireInspection", sqlParameters).Tables(0).Rows(0)("id")

        End Function

    End Class
End Namespace
