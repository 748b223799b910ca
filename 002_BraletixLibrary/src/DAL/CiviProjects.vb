Imports Braletix.Library.Model
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Imports System.Web
Namespace DAL
    Public Class CiviProjects
        ''' <summary>
        ''' Both dates pass through unchanged, time of day included. Only the first table of the
        ''' report result is returned.
        ''' </summary>
        Public Shared Function rptOffHireReport(ByVal DateFrom As Date, DateTo As Date) As DataTable
            ' Two DateTime inputs. The size 8 given to the constructor has no effect on a
            ' fixed-size type such as DateTime, so it neither limits nor trims the value.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = DateFrom

            oParam(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = DateTo


            ' ExecuteDataset opens a connection, runs the procedure and fills a DataSet with every
            ' result set it returns. Tables(0) keeps the first one. If the procedure returns no
            ' result set, the DataSet has no tables and this index throws IndexOutOfRangeException
            ' instead of giving Nothing.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptCivilOffHireReport", oParam).Tables(0)


        End Function

        Public Shared Sub saveLabour_OP(ByVal ID As Long, ByVal OperatorId As Long, userId As Integer)
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = ID

            ' OperatorId is a Long sent as BigInt, so any value the caller holds fits the
            ' parameter.
            oParam(1) = New SqlParameter("@SupplierContactId", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = OperatorId

            oParam(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = "change_op"

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId


            ' The affected-row count that ExecuteNonQuery returns is dropped. A caller only learns
            ' that nothing changed if the procedure raises an error, which surfaces here as a
            ' SqlException.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub
        ''' <summary>
        ''' Sets a new end date on one labour row. The value is the full DateTime, time of day
        ''' included. This differs from standDown, which trims its dates to midnight before sending
        ''' them.
        ''' </summary>
        Public Shared Sub Labour_changeEndDate(ByVal Id As Long, EndDate As Date, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_end_date"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            ' With no size and no trimming, 00:00 and 17:00 on the same day reach the procedure as
            ' two different values. Callers that want whole days must pass midnight themselves.
            oParam(2) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = EndDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' Same procedure as the other Labour_change methods. Only the mode string picks which
            ' field the call updates, so a mistyped mode reaches a different branch or none.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub
        ''' <summary>
        ''' Mirror of Labour_changeEndDate for the start date. Only the mode and the date parameter
        ''' name differ, and both must match what spCivilProjects_Labour expects for
        ''' "change_start_date".
        ''' </summary>
        Public Shared Sub Labour_changeStartDate(ByVal Id As Long, StartDate As Date, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_start_date"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            oParam(2) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = StartDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub
        Public Shared Sub Labour_changeWorkerType(ByVal Id As Long, workertypeId As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_worker_type"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            ' The worker type is passed unchanged, so 0 reaches the procedure as 0. There is no
            ' NULL rule like the one saveLabour applies to UOM.
            oParam(2) = New SqlParameter("@workertypeId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = workertypeId

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub
        ''' <summary>
        ''' Sets the required number of workers on one labour row under mode "change_RequiredQty".
        ''' No range check is made here, so 0 or a negative count reaches the procedure unchanged.
        ''' </summary>
        Public Shared Sub Labour_changeRequiredQty(ByVal Id As Long, RequiredQty As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_RequiredQty"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            oParam(2) = New SqlParameter("@RequiredQty", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            ' RequiredQty is an Integer into an Int parameter, so every value the signature
            ' accepts can be sent.
            oParam(2).Value = RequiredQty

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub

        ''' <summary>
        ''' A UOM or OperatorId of zero or less means "none" and is sent as NULL. ChargeRate and
        ''' PayAllowance are always sent as given, including 0.
        ''' </summary>
        Public Shared Sub saveLabour(ByVal Id As Long, UOM As Integer,
                                     ChargeRate As Decimal, PayAllowance As Decimal, OperatorId As Integer,
                                     userId As Integer)
            ' Six inputs, oParam(0) to oParam(5). Adding an input means raising the array bound
            ' and filling the new slot, since ExecuteNonQuery sends every element of the array.
            Dim oParam(5) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Id

            oParam(1) = New SqlParameter("@UOM", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            ' A UOM of 0 is sent as NULL, not as 0.
            If UOM > 0 Then
                oParam(1).Value = UOM
            Else
                oParam(1).Value = DBNull.Value
            End If

            ' The Decimal parameters carry no precision or scale, so ADO.NET takes them from each
            ' value. For example 12.5 goes as 12.5 and 40 as 40, and the procedure's own
            ' declarations decide any rounding.
            oParam(2) = New SqlParameter("@ChargeRate", SqlDbType.Decimal)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = ChargeRate

            oParam(3) = New SqlParameter("@PayAllowance", SqlDbType.Decimal)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = PayAllowance

            oParam(4) = New SqlParameter("@OperatorId", SqlDbType.Int)
            oParam(4).Direction = ParameterDirection.Input
            ' An OperatorId of 0 or less is sent as NULL, which clears the operator instead of
            ' pointing at id 0.
            If OperatorId > 0 Then
                oParam(4).Value = OperatorId
            Else
                oParam(4).Value = DBNull.Value
            End If

            oParam(5) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = userId

            ' This is a procedure of its own, save_CivilProjectsLabour, not
            ' spCivilProjects_Labour, which is why no @mode is sent.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsLabour", oParam)
        End Sub
        ''' <summary>
        ''' SupplierContactId defaults to 0, and 0 is sent as is, not converted to NULL as in
        ''' saveLabour. The Long value goes into an Int parameter, so it must fit in Integer range.
        ''' </summary>
        Public Shared Function OPAvailability(userId As Integer, Optional ByVal SupplierContactId As Long = 0) As DataTable
            ' Reads operator availability under mode "availability" of spCivilProjects_Labour. The
            ' size 0 on @userId has no effect for an Int parameter.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@userId", SqlDbType.Int, 0)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = userId

            oParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "availability"

            ' SupplierContactId is an Int parameter here but BigInt in saveLabour_OP, so the same
            ' contact id goes through two different widths in this class.
            oParam(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierContactId

            ' The table comes back exactly as the procedure shapes it. No rows are filtered or
            ' reordered on this side.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' The ids travel as one varchar string, so a single call returns rows for many contacts.
        ''' </summary>
        Public Shared Function OPAvailability_Colors(ByVal SuplierContactIds As String) As DataTable
            ' Reads colour rows for a list of operators under mode "OPColors". No user id is sent,
            ' so this read takes only the mode and the id string.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "OPColors"

            ' @ids has no size, so its length is taken from the string and a long list is not cut.
            ' How the ids are separated inside the string is whatever the procedure parses.
            oParam(1) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = SuplierContactIds

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Removes one worker assignment under mode "remove_labour". It uses ExecuteDataset rather
        ''' than ExecuteNonQuery because the procedure answers with a row the method reads.
        ''' </summary>
        Public Shared Function removeWorker(ByVal detailId As Long, userId As Integer) As Integer
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = detailId

            oParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "remove_labour"

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            Dim ds As DataSet
            ' The whole DataSet is kept in ds so the row count and the DBNull test below can both
            ' look at the same first table.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
            ' Returns the SupplierContactID from the first row of the result. Both an empty result
            ' and a NULL id give 0, so callers cannot tell "no row" from "no contact".
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("SupplierContactID")) Then
                ' The column value converts to Integer implicitly. A value above Integer.MaxValue
                ' would overflow here.
                Return ds.Tables(0).Rows(0)("SupplierContactID")
            Else
                Return 0
            End If
        End Function

        Public Shared Sub assignWorker(ByVal CivilProjectsLabourId As Long, ByVal detailId As Long, WorkerTypeId As Integer, AssignedOperatorId As Long)
            Dim oParam(4) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            ' @Id holds the detail row id, the same meaning it has in removeWorker and
            ' getLabourDetail, so the three calls address the same kind of row.
            oParam(0).Value = detailId

            oParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "assign_worker"

            oParam(2) = New SqlParameter("@SupplierContactId", SqlDbType.BigInt)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = AssignedOperatorId

            oParam(3) = New SqlParameter("@CivilProjectsLabourId", SqlDbType.BigInt)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = CivilProjectsLabourId

            ' The Integer worker type is widened into a BigInt parameter. Every Integer fits, so
            ' no overflow can happen here.
            oParam(4) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = WorkerTypeId


            ' No result is read, so the caller gets no id or count back from an assignment.
            ' getLabourDetail is the read path for the same detail id.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
        End Sub
        ''' <summary>
        ''' Returns Nothing when the procedure produces no result set, so callers must check for
        ''' Nothing before reading rows. An empty table is returned as an empty table.
        ''' </summary>
        Public Shared Function getLabourDetail(ByVal detailId As Long) As DataTable
            ' Loads one labour detail row set under mode "get_Labour_detail", keyed by the detail
            ' id in @Id.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = detailId

            oParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "get_Labour_detail"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
            ' Tables.Count is checked because Tables(0) on a DataSet with no tables would throw. A
            ' table that exists but has no rows still passes this test and is returned as is.
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Returns the Id from the first row of the result. An empty result throws
        ''' IndexOutOfRangeException instead of returning 0.
        ''' </summary>
        Public Shared Function cloneLabour(ByVal CivilProjectsLabourId As Long, userId As Integer) As Long
            ' Copies one labour row. Mode "clone" is also used by clone below, but on
            ' spCivilProjects for a whole project. The procedure name, not the mode, decides what
            ' is copied.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "clone"

            ' The labour id goes in @CivilProjectsLabourId here, not in @Id as in the single-row
            ' labour methods above.
            oParam(1) = New SqlParameter("@CivilProjectsLabourId", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsLabourId

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            ' A NULL Id here throws on the conversion to Long.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0).Rows(0)("Id")
        End Function
        ''' <summary>
        ''' Reads the labour rows for several labour ids at once under mode "labours". The ids
        ''' travel as one varchar string with no size limit on this side.
        ''' </summary>
        Public Shared Function getLabours(ByVal CivilProjectsLabourIds As String) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "labours"

            ' @Ids here and @ids in getLabourTokens carry the same kind of id string under
            ' different modes of the same procedure.
            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsLabourIds

            ' Tables(0) is taken without a count check, so a branch that returns no result set
            ' throws IndexOutOfRangeException instead of returning Nothing.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' The ids travel as one varchar string, and the result holds one table with whatever the
        ''' "build_token" mode returns.
        ''' </summary>
        Public Shared Function getLabourTokens(ByVal CivilProjectsLabourIds As String) As DataTable
            ' Two inputs only: the id string and mode "build_token". No user id is sent for this
            ' read.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsLabourIds

            oParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "build_token"

            ' Only the first table is kept. A second result set from "build_token", if any, is not
            ' passed back.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Returns the first row, or Nothing when the labour id matches no row.
        ''' </summary>
        Public Shared Function editLabour(ByVal Id As Long) As DataRow
            ' Loads one labour row for editing under mode "edit".
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Id

            oParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "edit"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam)
            ' Tables.Count is not checked here, unlike getLabourDetail. A branch that returns no
            ' result set throws on Tables(0) before the row count is read.
            If ds.Tables(0).Rows.Count > 0 Then
                ' The DataRow stays attached to its DataTable, so a caller can still read its
                ' Table and column names from it.
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Lookup list of worker types from spCivilProjects_Labour. Only the mode is sent, with no
        ''' id or user.
        ''' </summary>
        Public Shared Function WorkerTypes() As DataTable
            Dim oParam(0) As SqlParameter

            oParam(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "workertypes"

            ' The one-element array holds just @Mode, and the first table of the result is
            ' returned.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' A start or end date without a value is sent as NULL. Notes are sent with a size taken
        ''' from the value itself, so no length limit applies on this side.
        ''' </summary>
        Public Shared Function save_CivilProjectsLabour(ByVal Id As Long, CivilProjectsID As Long, WorkerTypeId As Integer, RequiredQty As Integer, startDate As Nullable(Of Date), EndDate As Nullable(Of Date), Notes As String, UserId As Integer) As Long
            ' Sends a labour line to CivilProjectsLabour_Save and returns the id that procedure
            ' reports. Eight inputs, oParam(0) to oParam(7).
            Dim oParam(7) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Id

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            ' The Integer worker type is widened into BigInt, the same width assignWorker uses.
            oParam(2) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = WorkerTypeId

            oParam(3) = New SqlParameter("@RequiredQty", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = RequiredQty

            oParam(4) = New SqlParameter("@startDate", SqlDbType.DateTime)
            oParam(4).Direction = ParameterDirection.Input
            ' HasValue decides between a date and NULL. Sending DateTime.MinValue instead would
            ' fail, because year 1 lies outside the range a DateTime parameter can hold.
            If startDate.HasValue Then
                oParam(4).Value = startDate.Value
            Else
                oParam(4).Value = DBNull.Value
            End If

            oParam(5) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            oParam(5).Direction = ParameterDirection.Input
            If EndDate.HasValue Then
                oParam(5).Value = EndDate.Value
            Else
                oParam(5).Value = DBNull.Value
            End If

            ' A Notes of Nothing leaves Value as Nothing, which ADO.NET treats as a parameter not
            ' supplied rather than as NULL. DBNull.Value is what sends NULL.
            oParam(6) = New SqlParameter("@Notes", SqlDbType.VarChar)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = Notes


            oParam(7) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = UserId

            ' Returns the "id" column from the first row. An empty result throws
            ' IndexOutOfRangeException.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CivilProjectsLabour_Save", oParam)
            ' The Object in column "id" converts to Long on return. A NULL there throws
            ' InvalidCastException.
            Return ds.Tables(0).Rows(0)("id")
        End Function
        ''' <summary>
        ''' Lookup list of units under mode "uom" of spCivilProjects_Labour. Its values are the kind
        ''' saveLabour and save_InvoiceItem take as UOM, where 0 or less becomes NULL.
        ''' </summary>
        Public Shared Function UOM() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "uom"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_Labour", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' The only method here that runs inline SQL, CommandType.Text, instead of a stored
        ''' procedure. The id is still a bound parameter, so the text stays fixed and no value is
        ''' pasted into it.
        ''' </summary>
        Public Shared Function selectProject(ByVal CivilProjectsID As Integer) As DataRow
            Dim oParam(0) As SqlParameter
            ' The project id is an Integer here, while saveCivilProjects takes it as Long and
            ' sends BigInt. A project id above Integer.MaxValue cannot be looked up through this
            ' method.
            oParam(0) = New SqlParameter("@CivilProjectsID", SqlDbType.Int, 0)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsID

            Dim ds As DataSet
            ' select * returns every column of CivilProjects, so callers read fields by name from
            ' the row. A column added to the table appears in the row without any change here.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from CivilProjects where CivilProjectsID=@CivilProjectsID", oParam)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Returns the "id" column of the first row that save_CivilProjectsPurchaseOrders returns.
        ''' </summary>
        Public Shared Function savePO(ByVal CivilProjectsID As Long, ByVal Id As Long, PONumber As String, Amount As Decimal, userId As Integer) As Long
            ' Saves one purchase order for a project through save_CivilProjectsPurchaseOrders. It
            ' passes both the project id and the PO's own Id, plus the number, amount and user.
            Dim oParam(4) As SqlParameter
            oParam(0) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsID

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            ' PONumber is VarChar with no size, so it is not cut here. A value longer than the
            ' procedure's declared width is handled by the procedure, not by this code.
            oParam(2) = New SqlParameter("@PONumber", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = PONumber

            ' Amount carries no precision or scale, so they are taken from the value. 1250.75 is
            ' sent as 1250.75.
            oParam(3) = New SqlParameter("@Amount", SqlDbType.Decimal)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Amount

            oParam(4) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = userId

            ' An empty result throws IndexOutOfRangeException on Rows(0), and a NULL id throws
            ' InvalidCastException on the conversion to Long.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsPurchaseOrders", oParam).Tables(0).Rows(0)("id")
        End Function
        ''' <summary>
        ''' RateTypeID and CustPriceListId of 0 or less are sent as NULL. Rate and CustRate are
        ''' always sent as given, including 0. The returned value is the "id" column of the first
        ''' row.
        ''' </summary>
        Public Shared Function saveCivilProjects(ByVal CivilProjectsID As Long, ByVal SiteAddressID As Long, ByVal SupplierMachineID As Integer,
                                        ByVal MachineID As Integer,
                                        ByVal StartDate As Date, ByVal EndDate As Date,
                                        ByVal SupplierID As Integer,
                                        ByVal Rate As Decimal, ByVal RateTypeID As Integer,
                                        ByVal RentalType As Integer,
                                        ByVal Notes As String, ByVal UserID As Integer, SiteJobNumber As String, CustRate As Decimal, CustPriceListId As Integer) As Long
            ' Fifteen inputs, oParam(0) to oParam(14). The array bound, the indexes and the
            ' procedure's parameter list must stay in step when a field is added.
            Dim oParam(14) As SqlParameter
            oParam(0) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsID

            oParam(1) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = SiteAddressID

            ' SupplierMachineID is an Integer sent as BigInt, while MachineID on the next
            ' parameter is an Integer sent as Int. Both always fit.
            oParam(2) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineID

            oParam(3) = New SqlParameter("@MachineID", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = MachineID

            ' StartDate and EndDate are plain Date values, so they can never be NULL here and they
            ' keep their time of day. A date before 1753 would be outside the DateTime range and
            ' fail when the command runs.
            oParam(4) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = StartDate

            oParam(5) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = EndDate

            ' SupplierID, unlike RateTypeID and CustPriceListId, has no "0 or less means NULL"
            ' rule, so a 0 supplier reaches the procedure as 0.
            oParam(6) = New SqlParameter("@SupplierID", SqlDbType.Int)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = SupplierID

            oParam(7) = New SqlParameter("@Rate", SqlDbType.Decimal)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = Rate

            oParam(8) = New SqlParameter("@RateTypeID", SqlDbType.Int)
            oParam(8).Direction = ParameterDirection.Input
            ' A RateTypeID of 0 or less is sent as NULL.
            If RateTypeID > 0 Then oParam(8).Value = RateTypeID Else oParam(8).Value = DBNull.Value

            ' RentalType is an Integer sent as SmallInt, so only values from -32768 to 32767 can
            ' be sent.
            oParam(9) = New SqlParameter("@RentalType", SqlDbType.SmallInt)
            oParam(9).Direction = ParameterDirection.Input
            oParam(9).Value = RentalType

            ' With a size of 2000, a longer Notes value is cut to 2000 characters before it is
            ' sent.
            oParam(10) = New SqlParameter("@Notes", SqlDbType.NVarChar, 2000)
            oParam(10).Direction = ParameterDirection.Input
            oParam(10).Value = Notes

            oParam(11) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(11).Direction = ParameterDirection.Input
            oParam(11).Value = UserID

            ' SiteJobNumber is VarChar with no size, so it is not cut, while Notes just above is
            ' capped at 2000.
            oParam(12) = New SqlParameter("@SiteJobNumber", SqlDbType.VarChar)
            oParam(12).Direction = ParameterDirection.Input
            oParam(12).Value = SiteJobNumber

            oParam(13) = New SqlParameter("@CustRate", SqlDbType.Decimal)
            oParam(13).Direction = ParameterDirection.Input
            oParam(13).Value = CustRate

            oParam(14) = New SqlParameter("@CustPriceListId", SqlDbType.Int)
            oParam(14).Direction = ParameterDirection.Input
            ' A CustPriceListId of 0 or less is sent as NULL, the same rule as RateTypeID.
            If CustPriceListId > 0 Then oParam(14).Value = CustPriceListId Else oParam(14).Value = DBNull.Value


            ' The new or existing project id comes back from column "id" of the first row. An
            ' empty result throws IndexOutOfRangeException and a NULL id throws on the Long
            ' conversion.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjects", oParam).Tables(0).Rows(0)("id")
        End Function
        ''' <summary>
        ''' BuyPrice and Cost are sent as given, so a 0 is stored as 0, not NULL.
        ''' </summary>
        Public Shared Sub saveMaterial(ByVal CivilProjectsID As Long, ByVal DumpSiteMaterialId As Long, ByVal BuyPrice As Decimal, ByVal Cost As Decimal, ByVal UserID As Integer)
            ' Links a dump-site material to a project through save_CivilProjectsMaterial, with no
            ' @mode and no result read. getMaterials is the read path for the same project's
            ' materials.
            Dim oParam(4) As SqlParameter
            oParam(0) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsID

            oParam(1) = New SqlParameter("@DumpSiteMaterialId", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = DumpSiteMaterialId

            ' BuyPrice and Cost are independent inputs. Nothing here derives one from the other.
            oParam(2) = New SqlParameter("@BuyPrice", SqlDbType.Decimal)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = BuyPrice

            oParam(3) = New SqlParameter("@Cost", SqlDbType.Decimal)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Cost

            oParam(4) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = UserID

            ' The procedure's answer is dropped, so no new row id reaches the caller from this
            ' call.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMaterial", oParam)
        End Sub

        ''' <summary>
        ''' Lookup list under mode "suppliertypes" of spCivilProjects. The extra slot in the array
        ''' is never filled.
        ''' </summary>
        Public Shared Function supplierTypes() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "suppliertypes"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Lookup list under mode "ratetype". The ids in it are the kind saveCivilProjects,
        ''' changeRateType and the misc methods take as a rate type.
        ''' </summary>
        Public Shared Function rateTypes() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "ratetype"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Lookup list under mode "PriceListMisc". Misc_UpdatePriceListMiscID and saveMisc take a
        ''' PriceListMiscID value.
        ''' </summary>
        Public Shared Function MiscItems() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "PriceListMisc"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        Public Shared Function hireTypes() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "hiretypes"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        Public Shared Function assetTypes() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "asset_types"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        Public Shared Function editPO(ByVal POId As Long) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "edit_po"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            ' ToString turns the Long into plain digits, for example 42 becomes "42". The
            ' procedure reads one id through the same varchar path as a list.
            oParam(1).Value = POId.ToString()

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        Public Shared Function editMisc(ByVal POId As Long) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "edit_misc"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = POId.ToString()

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Lookup list under mode "chargetypes", with no other input.
        ''' </summary>
        Public Shared Function chargetypes() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "chargetypes"
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Reads the stand-down rows of one project under mode "bottom_standown". standDown adds
        ''' rows for a project and delete_StandDown removes them by an id string.
        ''' </summary>
        Public Shared Function getStandDown(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_standown"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' filterMode is passed unchanged. Its meaning is decided inside spCivilProjects.
        ''' </summary>
        Public Shared Function getOffHire(ByVal CivilProjectsID As Integer, filterMode As Integer) As DataTable
            ' Reads the off-hire rows of one project under mode "bottom_offhire". The third input
            ' narrows or widens the result as the procedure decides.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_offhire"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@filterMode", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = filterMode

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Pre-start rows of one project under mode "bottom_prestart". Like the other bottom_*
        ''' readers, the project id goes in as Int, so it must fit in Integer range.
        ''' </summary>
        Public Shared Function getPreStarts(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_prestart"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Log rows of one project under mode "logs". Only the project id and the mode are sent.
        ''' </summary>
        Public Shared Function getLogs(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "logs"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Purchase orders of one project under mode "bottom_po". savePO writes them, editPO reads
        ''' one, and deletePOS removes them by id string.
        ''' </summary>
        Public Shared Function getPOS(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_po"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Operator history of one project under mode "bottom_operators". addAddOperator and
        ''' removeOperator change the operator on the same project id.
        ''' </summary>
        Public Shared Function getOperarorHistory(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_operators"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Misc rows of one project under mode "bottom_misc". saveMisc and the Misc_Update methods
        ''' write them, and deleteMisc removes them.
        ''' </summary>
        Public Shared Function getMiscs(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bottom_misc"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        Public Shared Function getInvoices(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "list"

            ' The Integer argument is widened into BigInt, so every project id this method accepts
            ' fits.
            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam).Tables(0)
        End Function


        ''' <summary>
        ''' Material rows of one project under mode "materials". saveMaterial adds them and
        ''' deleteMaterials removes them by id string.
        ''' </summary>
        Public Shared Function getMaterials(ByVal CivilProjectsID As Integer) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "materials"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Unlike the other delete calls, this one returns the first result table, so the caller
        ''' can read what the procedure reports back.
        ''' </summary>
        Public Shared Function deleteProjects(ByVal Ids As String, userId As Integer) As DataTable
            ' Deletes the projects named in one id string under mode "delete_projects".
            ' undoDeleteProjects takes the same string back.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "delete_projects"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            ' ExecuteDataset rather than ExecuteNonQuery is used so the rows the procedure selects
            ' after deleting reach the caller. A branch that returns no result set would throw on
            ' Tables(0).
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Takes the same id string format as deleteProjects, so a list deleted in one call can be
        ''' restored in one call.
        ''' </summary>
        Public Shared Sub undoDeleteProjects(ByVal Ids As String, userId As Integer)
            ' Restores projects under mode "undo_delete". getDeletedJobs lists the projects a
            ' caller could pass back here.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "undo_delete"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            ' No result is read, so the caller cannot see from this call how many projects came
            ' back.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Deletes material rows by an id string under mode "delete_materials". deletePOS,
        ''' deleteMisc and delete_StandDown follow the same three-parameter shape with their own
        ''' mode.
        ''' </summary>
        Public Shared Sub deleteMaterials(ByVal Ids As String, userId As Integer)
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "delete_materials"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Deletes purchase orders by id string under mode "delete_pos". The ids are the PO row
        ''' ids, the same kind savePO returns.
        ''' </summary>
        Public Shared Sub deletePOS(ByVal Ids As String, userId As Integer)
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "delete_pos"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Deletes misc rows by id string under mode "delete_misc". The ids are the row ids
        ''' saveMisc returns.
        ''' </summary>
        Public Shared Sub deleteMisc(ByVal Ids As String, userId As Integer)
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "delete_misc"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Deletes stand-down rows by id string under mode "delete_standdowns". standDown has no
        ''' undo path in this class.
        ''' </summary>
        Public Shared Sub delete_StandDown(ByVal Ids As String, userId As Integer)
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "delete_standdowns"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Reads "offdate" from the first row. A NULL offdate throws InvalidCastException on the
        ''' conversion to DateTime, and an empty result throws IndexOutOfRangeException.
        ''' </summary>
        Public Shared Function getOffHireDate(ProjectIds As String) As DateTime
            ' getOffHireDate, validateOffhire and doOffHire all send @Ids to
            ' spOffHireCivilProject. Nothing here ties them together, so running the check before
            ' the commit is left to the caller.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = ProjectIds

            oParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "get_offhire_date"

            Dim ds As DataSet
            ' The date comes from spOffHireCivilProject mode "get_offhire_date". It is a separate
            ' procedure from spCivilProjects, with its own modes.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHireCivilProject", oParam)
            Return ds.Tables(0).Rows(0)("offdate")
        End Function
        ''' <summary>
        ''' Returns the "msg" text of the first row. ToString turns a NULL msg into an empty string.
        ''' </summary>
        Public Shared Function validateOffhire(ProjectIds As String, OffhireDate As Date) As String


            ' Three inputs: the id string, mode "validate" and the date to check.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = ProjectIds

            oParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = "validate"

            ' @offHireDate is a Date parameter, so only the day is sent. doOffHire sends a
            ' DateTime with the time included.
            oParam(2) = New SqlParameter("@offHireDate", SqlDbType.Date)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = OffhireDate


            Dim ds As DataSet
            ' Rows(0) throws IndexOutOfRangeException when the validate branch returns no row.
            ' Unlike reHireValidate, there is no row-count check here.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHireCivilProject", oParam)
            Return ds.Tables(0).Rows(0)("msg").ToString()
        End Function


        ''' <summary>
        ''' The ids travel as one varchar string. The first result table is returned unchanged.
        ''' </summary>
        Public Shared Function reHire(Ids As String, userId As Integer) As DataTable
            ' Re-hires the projects in the id string under mode "rehire". reHireValidate sends the
            ' same three values under mode "rehire_validate", so it can run first with identical
            ' arguments and return a message before data changes.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Ids
            oParam(1) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = userId
            oParam(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = "rehire"
            Dim ds As DataSet
            ' The full DataSet is kept only long enough to hand back its first table. Other result
            ' sets of "rehire" are not passed on.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' Returns an empty string when the result has no row. A row with a NULL or empty msg gives
        ''' the same empty string.
        ''' </summary>
        Public Shared Function reHireValidate(Ids As String, userId As Integer) As String
            ' Same three parameters as reHire, under mode "rehire_validate".
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Ids
            oParam(1) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = userId
            oParam(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = "rehire_validate"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("msg").ToString()
            Else
                Return String.Empty
            End If
        End Function
        ''' <summary>
        ''' Returns the first row of the result, or Nothing when the procedure returns no table or
        ''' no row.
        ''' </summary>
        Public Shared Function doOffHire(ProjectIds As String, OffhireDate As Date, OffHireNumber As String, userId As Integer, ExternalOffHireNumber As String, OffNote As String, WorkCompleted As Boolean) As DataRow
            ' Commits an off-hire for the listed projects under mode "offhire". Eight inputs,
            ' oParam(0) to oParam(7).
            Dim oParam(7) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = ProjectIds

            oParam(1) = New SqlParameter("@OffHireDate", SqlDbType.DateTime)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = OffhireDate

            ' With a size of 20, a longer OffHireNumber is cut to 20 characters before it is sent.
            ' ExternalOffHireNumber below has the same limit.
            oParam(2) = New SqlParameter("@OffHireNumber", SqlDbType.VarChar, 20)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = OffHireNumber

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            oParam(4) = New SqlParameter("@ExternalOffHireNumber", SqlDbType.VarChar, 20)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = ExternalOffHireNumber

            ' With a size of 255, a longer OffNote is cut to 255 characters.
            oParam(5) = New SqlParameter("@OffNote", SqlDbType.NVarChar, 255)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = OffNote

            ' WorkCompleted is sent as a bit, so True becomes 1 and False becomes 0.
            oParam(6) = New SqlParameter("@WorkCompleted", SqlDbType.Bit)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = WorkCompleted

            oParam(7) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = "offhire"

            Dim ds As DataSet
            ' The returned row is whatever the offhire branch selects. This method neither reads
            ' nor checks its columns.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHireCivilProject", oParam)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Reads jobs for a list of project ids under mode "jobs". The ids travel as one varchar
        ''' string.
        ''' </summary>
        Public Shared Function getJobs(ProjectIds As String) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "jobs"
            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = ProjectIds

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Lists deleted projects under mode "deleted_jobs", with no filter sent.
        ''' </summary>
        Public Shared Function getDeletedJobs() As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "deleted_jobs"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Reads the "hasOffHire" column as Boolean. An empty result throws
        ''' IndexOutOfRangeException, and a NULL throws on conversion.
        ''' </summary>
        Public Shared Function HasLastOffHire(ByVal ProjectId As Long) As Boolean
            ' Asks under mode "HasLastOffHire" for one project id, sent as BigInt.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "HasLastOffHire"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = ProjectId

            ' The Object value converts to Boolean on return. A bit value gives True or False
            ' directly.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("hasOffHire")

        End Function
        ''' <summary>
        ''' Uses the mode "isCurrentOffHire" but reads the same "hasOffHire" column name as
        ''' HasLastOffHire.
        ''' </summary>
        Public Shared Function isCurrentOffHire(ByVal ProjectId As Long) As Boolean
            ' Mode "isCurrentOffHire", one project id as BigInt. An empty result throws
            ' IndexOutOfRangeException on Rows(0), and a NULL value throws on the Boolean
            ' conversion.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "isCurrentOffHire"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = ProjectId

            ' Only the mode differs from HasLastOffHire. If the column name in this branch ever
            ' changed, this line would throw ArgumentException for the missing column.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("hasOffHire")

        End Function
        ''' <summary>
        ''' Reads the machines linked to the listed projects under mode "linkedmachines".
        ''' saveLinkedMachines adds links, and removeLinkMachineBySupplierMachineID removes one.
        ''' </summary>
        Public Shared Function getLinkedMachines(ProjectIds As String) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "linkedmachines"

            oParam(1) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = ProjectIds

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Only SupplierTypeIds reaches the procedure; the SupplierMachineID argument is not sent.
        ''' </summary>
        Public Shared Function getAssetAvailability(SupplierTypeIds As String, SupplierMachineID As Integer) As DataTable
            ' Two inputs: mode "availability" and the id string. spCivilProjects_Labour has its
            ' own "availability" mode in OPAvailability, and the procedure name keeps them apart.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "availability"

            oParam(1) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = SupplierTypeIds

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Colour rows for a list of machine ids under mode "AssetColors". This is the machine
        ''' counterpart of OPAvailability_Colors.
        ''' </summary>
        Public Shared Function getAssetColors(SupplierMachineIDs As String) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "AssetColors"

            oParam(1) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = SupplierMachineIDs

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Last known locations for a list of ids under mode "AssetLastLocation". Only the first
        ''' table is returned.
        ''' </summary>
        Public Shared Function getLastLocations(ByVal Ids As String) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "AssetLastLocation"

            oParam(1) = New SqlParameter("@ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Returns 0 when no row matches. A row with a NULL SupplierMachineID throws
        ''' InvalidCastException on the conversion to Integer.
        ''' </summary>
        Public Shared Function getSupplierMachineIDFromAssetId(CivilProjectsID As Integer, AssetID As String) As Integer
            ' Looks up a machine id from an asset id inside one project. The asset id is sent as
            ' is, with no * to % swap as in search_ByAssetId, so an asterisk reaches the procedure
            ' unchanged.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "get_SupplierMachineID_from_AssetID"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            ' VarChar with no size, so the asset id text is not cut on this side.
            oParam(2) = New SqlParameter("@AssetID", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = AssetID

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
            If ds.Tables(0).Rows.Count > 0 Then
                ' The Object value converts to Integer on return. A value above Integer.MaxValue
                ' would overflow here.
                Return ds.Tables(0).Rows(0)("SupplierMachineID")
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Removes one machine link from a project. getSupplierMachineIDFromAssetId turns an asset
        ''' id into the SupplierMachineID this call needs, and a 0 from it would be sent here
        ''' unchanged.
        ''' </summary>
        Public Shared Sub removeLinkMachineBySupplierMachineID(CivilProjectsID As Integer, SupplierMachineID As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "remove_machine_link_by_SupplierMachineID"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineID

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' All machine ids travel in one varchar string, so many links are added in one call.
        ''' </summary>
        Public Shared Sub saveLinkedMachines(CivilProjectsID As Integer, SupplierMachineIDs As String, UserId As Integer)
            ' Adds machine links under mode "add_machine_link". The project id goes as BigInt and
            ' the user id as Int.
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "add_machine_link"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            ' The machine ids travel in @Ids while the project id has its own parameter. That is
            ' the reverse of getLinkedMachines, where the ids are project ids.
            oParam(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineIDs

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = UserId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        Public Shared Sub spCivilProjects_SetSupplierRate(isOverrideSupplierRate As Boolean, OverrideSupplierRate As Decimal, RateTypeID As Integer, Rate As String, CivilProjectsID As Integer, userId As Integer)
            Dim oParam(6) As SqlParameter

            ' The override flag is sent as a bit, so True becomes 1 and False becomes 0.
            oParam(1) = New SqlParameter("@isOverrideSupplierRate", SqlDbType.Bit)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = isOverrideSupplierRate

            ' OverrideSupplierRate is sent even when the flag is False, so the flag and the amount
            ' always arrive together and the procedure decides which to use.
            oParam(2) = New SqlParameter("@OverrideSupplierRate", SqlDbType.Decimal)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = OverrideSupplierRate

            oParam(3) = New SqlParameter("@RateTypeID", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = RateTypeID

            ' With a size of 1024, a longer Rate string is cut to 1024 characters.
            oParam(4) = New SqlParameter("@Rate", SqlDbType.VarChar, 1024)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = Rate

            ' The project id is Int here, while most spCivilProjects calls in this class send it
            ' as BigInt.
            oParam(5) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = CivilProjectsID

            oParam(6) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = userId

            ' No result is read, so the caller gets no confirmation of the rate it set.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_SetSupplierRate", oParam)
        End Sub
        ''' <summary>
        ''' Returns the first row of the validation result. An empty result throws
        ''' IndexOutOfRangeException. The string SupplierMachineID goes into an Int parameter, so it
        ''' must hold a whole number.
        ''' </summary>
        Public Shared Function addAssetID_Validate(CivilProjectsID As Integer, SupplierMachineID As String, userId As Integer) As DataRow
            ' Checks a machine before it is added to a project under mode "add_asset_validate".
            ' addAssetID sends the same three values under "add_asset".
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "add_asset_validate"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineID

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' The whole first row is returned, so the caller reads whatever columns the validate
            ' branch produces.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)
        End Function
        ''' <summary>
        ''' Operator counterpart of addAssetID_Validate, under mode "add_operator_validate". The
        ''' contact id goes as Int.
        ''' </summary>
        Public Shared Function addOperator_Validate(CivilProjectsID As Integer, SupplierContactId As Integer, userId As Integer) As DataRow
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "add_operator_validate"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierContactId

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' Rows(0) throws IndexOutOfRangeException when the validate branch returns no row.
            ' There is no count check here.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)
        End Function


        ''' <summary>
        ''' Returns "askTransport" from the first row as Boolean. A NULL there throws on conversion.
        ''' </summary>
        Public Shared Function addAssetID(CivilProjectsID As Integer, SupplierMachineID As Integer, userId As Integer) As Boolean
            ' Adds a machine to a project under mode "add_asset" and reads one flag back from the
            ' first row.
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "add_asset"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineID

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' An empty result throws IndexOutOfRangeException on Rows(0), the same as the other
            ' first-row readers without a count check.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("askTransport")
        End Function
        ''' <summary>
        ''' Commits what addOperator_Validate checks, with the same three values under mode
        ''' "add_operator". No result is read.
        ''' </summary>
        Public Shared Sub addAddOperator(CivilProjectsID As Integer, SupplierContactId As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "add_operator"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierContactId

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Clears the operator from one project under mode "remove_operator". Only the project id
        ''' and user are filled in, with no contact id.
        ''' </summary>
        Public Shared Sub removeOperator(CivilProjectsID As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "remove_operator"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Clears the asset from one project under mode "remove_asset". It has the same shape as
        ''' removeOperator and sends no machine id.
        ''' </summary>
        Public Shared Sub removeAsset(CivilProjectsID As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "remove_asset"
            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Returns the Id from the first row. An empty result throws IndexOutOfRangeException.
        ''' </summary>
        Public Shared Function clone(CivilProjectsID As Integer, userId As Integer) As Long
            ' Copies a whole project under mode "clone" of spCivilProjects and returns the new id.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "clone"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            ' The Object "Id" converts to Long on return. A NULL there throws
            ' InvalidCastException.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("Id")
        End Function

        ''' <summary>
        ''' Changes the end date for every project in the id string at once. Run
        ''' changeEndDate_Validate first with the same arguments; this call does not run the check
        ''' itself.
        ''' </summary>
        Public Shared Sub changeEndDate(ByVal Ids As String, ByVal EndDate As Date, userId As Integer)
            ' Bulk end-date change under mode "change_end_date". Four inputs: mode, ids, date and
            ' user.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_end_date"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            ' The date keeps its time of day, unlike standDown, which trims its range to midnight.
            oParam(2) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = EndDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Bulk rate-type change for the listed projects under mode "change_rate_type".
        ''' </summary>
        Public Shared Sub changeRateType(ByVal Ids As String, ByVal rateTypeId As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_rate_type"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@RateTypeId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            ' rateTypeId is sent as given, so 0 reaches the procedure as 0. In saveCivilProjects a
            ' RateTypeID of 0 becomes NULL, so the two paths store different values for 0.
            oParam(2).Value = rateTypeId

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Bulk change of the customer price list under mode "change_cust_rate_type".
        ''' </summary>
        Public Shared Sub changeCustPriceId(ByVal Ids As String, ByVal customerPriceId As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_cust_rate_type"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            ' The customer price id travels in @RateTypeId, the same name changeRateType uses, so
            ' only the mode tells the two apart. A 0 is sent as 0 here, while saveCivilProjects
            ' turns CustPriceListId 0 into NULL.
            oParam(2) = New SqlParameter("@RateTypeId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = customerPriceId

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        Public Shared Sub changeRate(ByVal Ids As String, ByVal rate As Decimal, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_rate"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@Rate", SqlDbType.Decimal)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = rate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' Customer counterpart of changeRate. Decimal precision and scale are taken from the
        ''' value, so 85.5 is sent as 85.5.
        ''' </summary>
        Public Shared Sub changeCustRate(ByVal Ids As String, ByVal rate As Decimal, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_cust_rate"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@Rate", SqlDbType.Decimal)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = rate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Bulk change of the external asset id under mode "change_ExternalAssetID".
        ''' </summary>
        Public Shared Sub changeExternalAssetID(ByVal Ids As String, ExternalAssetID As String, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_ExternalAssetID"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            ' An empty string is sent as an empty string, not as NULL. A Nothing value leaves the
            ' parameter unsupplied instead.
            oParam(2) = New SqlParameter("@AssetID", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = ExternalAssetID

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub


        ''' <summary>
        ''' Bulk change of the customer asset type under mode "change_CustomerAssetType". The type
        ''' is free text, not an id.
        ''' </summary>
        Public Shared Sub changeCustomerAssetType(ByVal Ids As String, CustomerAssetType As String, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_CustomerAssetType"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            ' VarChar with no size, so the text is not cut on this side.
            oParam(2) = New SqlParameter("@CustomerAssetType", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = CustomerAssetType

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub


        ''' <summary>
        ''' A RentalType of 0 or less is sent as NULL. Here the parameter is Int, whereas
        ''' saveCivilProjects sends it as SmallInt.
        ''' </summary>
        Public Shared Sub changeHireType(ByVal Ids As String, ByVal RentalType As Integer, userId As Integer)
            ' Bulk hire-type change under mode "change_hire_type". The value list comes from
            ' hireTypes.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_hire_type"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@RentalType", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            ' For example, a RentalType of 2 is sent as 2, while 0 or -1 is sent as NULL.
            If RentalType > 0 Then oParam(2).Value = RentalType Else oParam(2).Value = DBNull.Value

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub
        ''' <summary>
        ''' A MachineId of 0 or less is sent as NULL.
        ''' </summary>
        Public Shared Sub changeAssetType(ByVal Ids As String, ByVal MachineId As Integer, userId As Integer)
            ' Bulk asset-type change under mode "change_asset_type". The value list comes from
            ' assetTypes.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_asset_type"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@MachineId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            ' For example, a MachineId of 7 is sent as 7, while 0 is sent as NULL. This is the
            ' rule saveLabour applies to UOM.
            If MachineId > 0 Then oParam(2).Value = MachineId Else oParam(2).Value = DBNull.Value

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Returns the "msg" text of the first row as a string. An empty result throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public Shared Function changeEndDate_Validate(ByVal Ids As String, ByVal EndDate As Date, userId As Integer)
            ' No return type is declared, so the function returns Object. The value inside is the
            ' String from ToString, and callers that store it in a String get that text unchanged.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_end_date_validate"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = EndDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' ToString turns a NULL msg into an empty string, so a caller comparing against ""
            ' cannot tell NULL from an empty message.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("msg").ToString()
        End Function

        ''' <summary>
        ''' Changes the start date for every listed project. changeStartDate_Validate runs the
        ''' matching check as a separate call.
        ''' </summary>
        Public Shared Sub changeStartDate(ByVal Ids As String, ByVal StartDate As Date, userId As Integer)
            ' Bulk start-date change under mode "change_start_date". The date keeps its time of
            ' day, as in changeEndDate.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_start_date"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = StartDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
        End Sub

        ''' <summary>
        ''' Sends the same arguments as changeStartDate, under a mode ending in "_validate". Returns
        ''' the "msg" text.
        ''' </summary>
        Public Shared Function changeStartDate_Validate(ByVal Ids As String, ByVal StartDate As Date, userId As Integer)
            ' Four inputs matching changeStartDate, differing only in the mode string.
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "change_start_date_validate"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = StartDate

            oParam(3) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' Rows(0) throws IndexOutOfRangeException on an empty result. A NULL msg comes back as
            ' an empty string.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam).Tables(0).Rows(0)("msg").ToString()
        End Function
        ''' <summary>
        ''' Returns an empty string when the project has no row. ToString also turns a NULL Notes
        ''' into an empty string.
        ''' </summary>
        Public Shared Function getNote(CivilProjectsID As Long) As String
            ' Reads the note of one project under mode "Note". saveNote writes it under mode
            ' "save_note".
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "Note"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)
            ' The row count is checked, so a missing project yields an empty string rather than an
            ' exception.
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("Notes").ToString
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Notes are sent with a size taken from the value, so no length limit applies on this
        ''' side.
        ''' </summary>
        Public Shared Sub saveNote(ByVal CivilProjectsID As Long, ByVal Notes As String, ByVal UserId As Integer)
            ' Writes the project note under mode "save_note". getNote reads it back from the Notes
            ' column.
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "save_note"

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = UserId

            oParam(3) = New SqlParameter("@Notes", SqlDbType.VarChar)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Notes

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", oParam)

        End Sub

        ''' <summary>
        ''' Records a stand-down over a date range for the listed projects at a share of the charge
        ''' rate, through spCivilProjects_StandDown mode "save". standDown_validate sends the same
        ''' six values under mode "check" and returns a message, so it can run first with identical
        ''' arguments.
        ''' </summary>
        Public Shared Sub standDown(Ids As String, fromDate As Date, toDate As Date, ChargeRatePercentage As Double, StandDownReasonID As Integer, userId As Integer)
            Dim oParam(6) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Ids
            oParam(1) = New SqlParameter("@FromDate", SqlDbType.DateTime, 8)
            oParam(1).Direction = ParameterDirection.Input
            ' .Date drops the time of day, so 14:30 on a given day is sent as midnight of that
            ' day. The stand-down range is therefore counted in whole days, and the check call
            ' below trims the dates the same way so both see the same range.
            oParam(1).Value = fromDate.Date
            ' ChargeRatePercentage is a Double sent as Float with no scaling, so 50 goes as 50 and
            ' 0.5 as 0.5. The procedure decides which form it reads.
            oParam(2) = New SqlParameter("@ChargeRatePercentage", SqlDbType.Float, 8)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = ChargeRatePercentage
            oParam(3) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = StandDownReasonID
            oParam(4) = New SqlParameter("@userId", SqlDbType.Int, 4)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = userId
            ' toDate is trimmed like fromDate. A range from Monday 09:00 to Wednesday 17:00 is
            ' therefore sent as Monday 00:00 to Wednesday 00:00.
            oParam(5) = New SqlParameter("@ToDate", SqlDbType.DateTime, 8)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = toDate.Date
            ' Mode "save" here and "check" in standDown_validate are the only difference between
            ' the two parameter sets.
            oParam(6) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = "save"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_StandDown", oParam)
        End Sub
        ''' <summary>
        ''' Runs the stand-down check for the same six values standDown would save. It reads no data
        ''' change, only the message.
        ''' </summary>
        Public Shared Function standDown_validate(Ids As String, fromDate As Date, toDate As Date, ChargeRatePercentage As Double, StandDownReasonID As Integer, userId As Integer) As String
            Dim oParam(6) As SqlParameter
            oParam(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Ids
            oParam(1) = New SqlParameter("@FromDate", SqlDbType.DateTime, 8)
            oParam(1).Direction = ParameterDirection.Input
            ' The dates are trimmed exactly as in standDown, so what is checked here is what would
            ' be saved.
            oParam(1).Value = fromDate.Date
            oParam(2) = New SqlParameter("@ChargeRatePercentage", SqlDbType.Float, 8)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = ChargeRatePercentage
            oParam(3) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = StandDownReasonID
            oParam(4) = New SqlParameter("@userId", SqlDbType.Int, 4)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = userId
            oParam(5) = New SqlParameter("@ToDate", SqlDbType.DateTime, 8)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = toDate.Date
            ' The seven parameters match standDown one for one. A change to either parameter list
            ' must be made in both methods.
            oParam(6) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = "check"
            ' The msg value converts to String implicitly. A NULL msg throws InvalidCastException
            ' here, while the other validators call ToString and get an empty string. No row at
            ' all throws IndexOutOfRangeException.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_StandDown", oParam).Tables(0).Rows(0)("msg")
        End Function

        ''' <summary>
        ''' Returns the new "id", or 0 when the procedure returns no row. copyNote is sent as a bit.
        ''' </summary>
        Public Shared Function createProjectFromTransport(ByVal TransportId As Integer, CivilProjectsID As Long, SupplierMachineId As Integer, userId As Integer, copyNote As Boolean) As Integer
            ' Creates a project from a transport record through
            ' spCivilProjects_createProjectFromTransport mode "create". Six inputs, oParam(0) to
            ' oParam(5).
            Dim oParam(5) As SqlParameter

            oParam(0) = New SqlParameter("@TransportId", SqlDbType.Int)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = TransportId

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = SupplierMachineId

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int, 4)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            oParam(4) = New SqlParameter("@Mode", SqlDbType.VarChar)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = "create"

            ' copyNote goes as a bit, so True becomes 1 and False becomes 0.
            oParam(5) = New SqlParameter("@copyNote", SqlDbType.Bit)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = copyNote

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects_createProjectFromTransport", oParam)
            ' The row count is checked, so no row gives 0 instead of an exception. A procedure
            ' that returns no result set would still throw on Tables(0).
            If ds.Tables(0).Rows.Count > 0 Then
                ' The Object "id" converts to Integer, although CivilProjectsID comes in as Long.
                ' A value above Integer.MaxValue would overflow here, and a NULL throws
                ' InvalidCastException.
                Return ds.Tables(0).Rows(0)("id")
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Each Misc_Update method changes one field of one misc row through
        ''' save_CivilProjectsMisc, picked by mode. saveMisc sends every field at once under mode
        ''' "save".
        ''' </summary>
        Public Shared Sub Misc_UpdatePriceListMiscID(ByVal Id As Long, PriceListMiscID As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "update_PriceListMiscID"

            oParam(1) = New SqlParameter("@PriceListMiscID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = PriceListMiscID

            oParam(2) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            ' The Long Id goes into an Int @id parameter, so it must fit in Integer range.
            ' saveMisc sends the same row id as BigInt.
            oParam(3) = New SqlParameter("@id", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Id

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam)
        End Sub
        ''' <summary>
        ''' Sets the quantity of one misc row under mode "update_Quantity". 0 or a negative value is
        ''' not filtered here.
        ''' </summary>
        Public Shared Sub Misc_UpdateQuantity(ByVal Id As Long, Quantity As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "update_Quantity"

            oParam(1) = New SqlParameter("@Quantity", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Quantity

            oParam(2) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            oParam(3) = New SqlParameter("@id", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Id

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam)
        End Sub

        ''' <summary>
        ''' Sets the rate type of one misc row under mode "update_RateTypeID". 0 is sent as 0, not
        ''' NULL as in saveCivilProjects.
        ''' </summary>
        Public Shared Sub Misc_UpdateRateTypeID(ByVal Id As Long, RateTypeID As Integer, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "update_RateTypeID"

            oParam(1) = New SqlParameter("@RateTypeID", SqlDbType.Int)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = RateTypeID

            oParam(2) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            oParam(3) = New SqlParameter("@id", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Id

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam)
        End Sub

        ''' <summary>
        ''' Sets the charge rate of one misc row under mode "update_ChargeRate". Precision and scale
        ''' come from the value.
        ''' </summary>
        Public Shared Sub Misc_UpdateChargeRate(ByVal Id As Long, ChargeRate As Decimal, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "update_ChargeRate"

            oParam(1) = New SqlParameter("@ChargeRate", SqlDbType.Decimal)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = ChargeRate

            oParam(2) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            oParam(3) = New SqlParameter("@id", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Id

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam)
        End Sub
        ''' <summary>
        ''' Sets the pay rate of one misc row under mode "update_PayRate". It has the same shape as
        ''' Misc_UpdateChargeRate, with a different mode and name.
        ''' </summary>
        Public Shared Sub Misc_UpdatePayRate(ByVal Id As Long, PayRate As Decimal, userId As Integer)
            Dim oParam(3) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "update_PayRate"

            oParam(1) = New SqlParameter("@PayRate", SqlDbType.Decimal)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = PayRate

            oParam(2) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            oParam(3) = New SqlParameter("@id", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Id

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam)
        End Sub


        ''' <summary>
        ''' Sends every field in a single "save" call and returns the "id" column of the first row.
        ''' </summary>
        Public Shared Function saveMisc(ByVal CivilProjectsID As Long, ByVal Id As Long, PriceListMiscID As Integer,
                                           Quantity As Integer, RateTypeID As Integer, ChargeRate As Decimal, PayRate As Decimal, ByVal userId As Integer) As Long
            ' Nine inputs, oParam(0) to oParam(8), for one misc row under mode "save". The method
            ' returns the row id.
            Dim oParam(8) As SqlParameter
            oParam(0) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = CivilProjectsID

            ' @Id is BigInt here while the Misc_Update methods send the same row id as Int in @id.
            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            oParam(2) = New SqlParameter("@Quantity", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = Quantity

            oParam(3) = New SqlParameter("@PriceListMiscID", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = PriceListMiscID

            oParam(4) = New SqlParameter("@RateTypeID", SqlDbType.Int)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = RateTypeID

            oParam(5) = New SqlParameter("@ChargeRate", SqlDbType.Decimal)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = ChargeRate

            oParam(6) = New SqlParameter("@PayRate", SqlDbType.Decimal)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = PayRate

            oParam(7) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = userId

            ' Unlike the other save_ procedures here, save_CivilProjectsMisc also takes @mode,
            ' which is how the update methods share it.
            oParam(8) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(8).Direction = ParameterDirection.Input
            oParam(8).Value = "save"

            ' An empty result throws IndexOutOfRangeException on Rows(0), and a NULL id throws on
            ' the Long conversion.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsMisc", oParam).Tables(0).Rows(0)("id")
        End Function
        ''' <summary>
        ''' The ids travel as one varchar string, and no date range is sent.
        ''' </summary>
        Public Shared Function search_ByProjectIds(ByVal Ids As String) As DataTable
            ' Searches spCivilProject_Search by a list of project ids under mode "projectIds".
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "projectIds"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProject_Search", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Searches by asset id pattern within an optional date window. FilterByText.SQLValue must
        ''' not be Nothing, because its Length is read before any check.
        ''' </summary>
        Public Shared Function search_ByAssetId(ByVal filter As FilterInfo) As DataTable
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "asset_id"

            oParam(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            oParam(1).Direction = ParameterDirection.Input
            ' A DateFrom in 1900 or earlier counts as unset and goes as NULL, the same as an empty
            ' Nullable. For example, 1900-01-01 is sent as NULL and 1901-01-01 is sent as given.
            ' The same rule sets @toDate on the next parameter and in the other search methods.
            If filter.DateFrom.HasValue AndAlso filter.DateFrom.Value.Year > 1900 Then oParam(1).Value = filter.DateFrom.Value Else oParam(1).Value = DBNull.Value

            oParam(2) = New SqlParameter("@toDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            If filter.DateTo.HasValue AndAlso filter.DateTo.Value.Year > 1900 Then oParam(2).Value = filter.DateTo.Value Else oParam(2).Value = DBNull.Value

            ' The text is taken from the filter once. The length test below then chooses between a
            ' pattern and NULL.
            Dim AssetID As String = filter.FilterByText.SQLValue
            If AssetID.Length > 0 Then
                ' Each * becomes %, the SQL Server LIKE wildcard, so "EX*12" is sent as "EX%12".
                ' An empty text sends NULL instead of an empty pattern.
                AssetID = AssetID.Replace("*", "%")
                oParam(3) = New SqlParameter("@AssetID", SqlDbType.VarChar)
                oParam(3).Direction = ParameterDirection.Input
                oParam(3).Value = AssetID
            Else
                oParam(3) = New SqlParameter("@AssetID", SqlDbType.VarChar)
                oParam(3).Direction = ParameterDirection.Input
                oParam(3).Value = DBNull.Value
            End If
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProject_Search", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Searches by off-hire number pattern within an optional date window under mode
        ''' "byoffhire". It has the same shape as search_ByAssetId.
        ''' </summary>
        Public Shared Function search_ByOffhireNumber(ByVal filter As FilterInfo) As DataTable
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "byoffhire"

            oParam(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            oParam(1).Direction = ParameterDirection.Input
            If filter.DateFrom.HasValue AndAlso filter.DateFrom.Value.Year > 1900 Then oParam(1).Value = filter.DateFrom.Value Else oParam(1).Value = DBNull.Value

            oParam(2) = New SqlParameter("@toDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            If filter.DateTo.HasValue AndAlso filter.DateTo.Value.Year > 1900 Then oParam(2).Value = filter.DateTo.Value Else oParam(2).Value = DBNull.Value

            ' As in search_ByAssetId, SQLValue must not be Nothing because its Length is read.
            Dim OffHireNumber As String = filter.FilterByText.SQLValue
            If OffHireNumber.Length > 0 Then
                ' The * to % swap works as it does for asset ids: "OH*" is sent as "OH%". An empty
                ' text sends NULL.
                OffHireNumber = OffHireNumber.Replace("*", "%")
                oParam(3) = New SqlParameter("@OffHireNumber", SqlDbType.VarChar)
                oParam(3).Direction = ParameterDirection.Input
                oParam(3).Value = OffHireNumber
            Else
                oParam(3) = New SqlParameter("@OffHireNumber", SqlDbType.VarChar)
                oParam(3).Direction = ParameterDirection.Input
                oParam(3).Value = DBNull.Value
            End If
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProject_Search", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Sends only the date range. Unset or pre-1901 dates become NULL.
        ''' </summary>
        Public Shared Function search_ByPeriod(ByVal filter As FilterInfo) As DataTable
            ' Three inputs: mode "byperiod" and the two dates.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "byperiod"

            oParam(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            oParam(1).Direction = ParameterDirection.Input
            If filter.DateFrom.HasValue AndAlso filter.DateFrom.Value.Year > 1900 Then oParam(1).Value = filter.DateFrom.Value Else oParam(1).Value = DBNull.Value

            oParam(2) = New SqlParameter("@toDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            If filter.DateTo.HasValue AndAlso filter.DateTo.Value.Year > 1900 Then oParam(2).Value = filter.DateTo.Value Else oParam(2).Value = DBNull.Value

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProject_Search", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Customer and site ids come from BookingAdvanceFindCriteria only when that object is
        ''' present.
        ''' </summary>
        Public Shared Function search_BySiteName(ByVal filter As FilterInfo) As DataTable
            ' Searches by customer and site within an optional date window under mode
            ' "bysitename".
            Dim oParam(4) As SqlParameter

            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "bysitename"

            oParam(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            oParam(1).Direction = ParameterDirection.Input
            If filter.DateFrom.HasValue AndAlso filter.DateFrom.Value.Year > 1900 Then oParam(1).Value = filter.DateFrom.Value Else oParam(1).Value = DBNull.Value

            oParam(2) = New SqlParameter("@toDate", SqlDbType.DateTime)
            oParam(2).Direction = ParameterDirection.Input
            If filter.DateTo.HasValue AndAlso filter.DateTo.Value.Year > 1900 Then oParam(2).Value = filter.DateTo.Value Else oParam(2).Value = DBNull.Value

            ' CustomerIDs and SiteAddressIDs are sent as they are held in the criteria object,
            ' with no conversion or trimming on this side.
            If Not filter.BookingAdvanceFindCriteria Is Nothing Then
                oParam(3) = New SqlParameter("@customerIds", SqlDbType.VarChar)
                oParam(3).Direction = ParameterDirection.Input
                oParam(3).Value = filter.BookingAdvanceFindCriteria.CustomerIDs

                oParam(4) = New SqlParameter("@siteAddressIds", SqlDbType.VarChar)
                oParam(4).Direction = ParameterDirection.Input
                oParam(4).Value = filter.BookingAdvanceFindCriteria.SiteAddressIDs
            End If


            ' Only the first table of the search result is returned.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProject_Search", oParam).Tables(0)
        End Function

        ''' <summary>
        ''' Returns False when the procedure returns no table or no row, so "not found" reads as
        ''' "not locked".
        ''' </summary>
        Public Shared Function isLocked(Id As Long) As Boolean
            ' Asks spCivilProjectsInvoice under mode "isinvoice_locked" whether one id is locked.
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "isinvoice_locked"

            ' The size 0 has no effect for BigInt.
            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam)
            ' Both the table count and the row count are checked, so neither a missing table nor
            ' an empty one throws.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' The Object value converts to Boolean. A NULL isLocked throws
                ' InvalidCastException rather than returning False.
                Return ds.Tables(0).Rows(0)("isLocked")
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Returns the whole DataSet, so every table the "build" mode produces reaches the caller.
        ''' DocketIds travel as one varchar string.
        ''' </summary>
        Public Shared Function BuildInvoice(ByVal CivilProjectsID As Long, ByVal DocketIds As String, ByVal userId As Integer) As DataSet
            ' Builds invoice data for a project and the dockets named in the id string, under mode
            ' "build".
            Dim oParam(3) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "build"

            ' In spCivilProjectsInvoice, @Id carries the project id for "build" and "list", and
            ' the Id argument for "Edit", "isinvoice_locked" and "refresh_by_id". The mode decides
            ' what @Id means.
            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            oParam(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = DocketIds

            oParam(3) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = userId

            ' The DataSet is not cut down to one table, so a caller can reach Tables(1) and beyond
            ' if "build" returns them.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam)

        End Function
        ''' <summary>
        ''' Returns the whole DataSet of the "Edit" mode, not just its first table.
        ''' </summary>
        Public Shared Function EditInvoice(ByVal Id As Long, userId As Integer) As DataSet
            ' Loads one invoice for editing under mode "Edit". Three inputs: mode, id and user.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "Edit"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Id

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            ' The full DataSet is returned, so a caller indexing past the tables "Edit" returns
            ' gets IndexOutOfRangeException.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam)

        End Function

        ''' <summary>
        ''' InvoiceDate is sent as a Date, so any time of day is dropped. The function returns the
        ''' "Id" of the first row.
        ''' </summary>
        Public Shared Function SaveInvoice(ByVal Id As Long,
                                           ByVal CivilProjectsID As Long,
                                           ByVal CustomerId As Integer,
                                           ByVal OrderNumber As String,
                                           ByVal InvoiceNum As String,
                                           ByVal InvoiceDate As Date,
                                           ByVal Subtotal As Decimal,
                                           ByVal GSTPercent As Decimal,
                                           ByVal Total As Decimal,
                                           ByVal Notes As String,
                                           ByVal userId As Integer, ExportReady As Boolean) As Long
            ' Twelve inputs, oParam(0) to oParam(11), sent to save_CivilProjectsInvoice. The
            ' method returns the invoice id.
            Dim oParam(11) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Id

            oParam(1) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt, 0)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectsID

            ' The Integer customer id is widened into BigInt, so every value fits.
            oParam(2) = New SqlParameter("@CustomerId", SqlDbType.BigInt, 0)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = CustomerId

            oParam(3) = New SqlParameter("@OrderNumber", SqlDbType.VarChar)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = OrderNumber

            oParam(4) = New SqlParameter("@InvoiceNum", SqlDbType.VarChar)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = InvoiceNum

            ' For example, 14:30 on a day is sent as that day alone.
            oParam(5) = New SqlParameter("@InvoiceDate", SqlDbType.Date)
            oParam(5).Direction = ParameterDirection.Input
            oParam(5).Value = InvoiceDate

            ' Subtotal, GSTPercent and Total are three separate inputs. No figure is derived from
            ' another here, so the caller passes a Total already worked out.
            oParam(6) = New SqlParameter("@Subtotal", SqlDbType.Decimal)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = Subtotal

            oParam(7) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = GSTPercent

            oParam(8) = New SqlParameter("@Total", SqlDbType.Decimal)
            oParam(8).Direction = ParameterDirection.Input
            oParam(8).Value = Total

            ' Notes is NVarChar with no size, so it is not cut on this side. This differs from
            ' saveCivilProjects, which caps its notes at 2000.
            oParam(9) = New SqlParameter("@Notes", SqlDbType.NVarChar)
            oParam(9).Direction = ParameterDirection.Input
            oParam(9).Value = Notes

            oParam(10) = New SqlParameter("@UserId", SqlDbType.Int)
            oParam(10).Direction = ParameterDirection.Input
            oParam(10).Value = userId

            oParam(11) = New SqlParameter("@ExportReady", SqlDbType.Bit)
            oParam(11).Direction = ParameterDirection.Input
            oParam(11).Value = ExportReady

            ' An empty result throws IndexOutOfRangeException on Rows(0), and a NULL Id throws on
            ' the Long conversion.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsInvoice", oParam).Tables(0).Rows(0)("Id")

        End Function

        ''' <summary>
        ''' UOM, AccountId and CodeCodeId of 0 or less are sent as NULL. A missing ItemDate is sent
        ''' as NULL. The function returns the "Id" of the first row.
        ''' </summary>
        Public Shared Function save_InvoiceItem(ByVal Id As Long,
                                                ByVal CivilProjectInvoiceId As Long,
                                                ByVal CivilProjectDocketId As Integer,
                                                ByVal Description As String,
                                                ByVal Unit As Decimal,
                                                ByVal UOM As Integer,
                                                ByVal Price As Decimal,
                                                ByVal Subtotal As Decimal,
                                                ByVal AccountId As Integer,
                                                ByVal RowType As Integer,
                                                ByVal SourceId As Integer,
                                                ByVal Ord As Integer,
                                                ItemDate As Nullable(Of Date),
                                                ByVal CodeCodeId As Integer) As Long

            ' Fourteen inputs, oParam(0) to oParam(13), for one invoice line. The method returns
            ' the line id.
            Dim oParam(13) As SqlParameter
            oParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = Id

            oParam(1) = New SqlParameter("@CivilProjectInvoiceId", SqlDbType.BigInt, 0)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = CivilProjectInvoiceId

            ' The Integer docket id is widened into BigInt, so every value fits.
            oParam(2) = New SqlParameter("@CivilProjectDocketId", SqlDbType.BigInt, 0)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = CivilProjectDocketId

            ' NVarChar with no size, so a long description is not cut here.
            oParam(3) = New SqlParameter("@Description", SqlDbType.NVarChar)
            oParam(3).Direction = ParameterDirection.Input
            oParam(3).Value = Description

            oParam(4) = New SqlParameter("@Unit", SqlDbType.Decimal)
            oParam(4).Direction = ParameterDirection.Input
            oParam(4).Value = Unit

            oParam(5) = New SqlParameter("@UOM", SqlDbType.Int)
            oParam(5).Direction = ParameterDirection.Input
            ' IIf evaluates both branches and yields an Object, so either the boxed UOM or DBNull
            ' goes straight into Value.
            oParam(5).Value = IIf(UOM > 0, UOM, DBNull.Value)

            oParam(6) = New SqlParameter("@Price", SqlDbType.Decimal)
            oParam(6).Direction = ParameterDirection.Input
            oParam(6).Value = Price

            oParam(7) = New SqlParameter("@Subtotal", SqlDbType.Decimal)
            oParam(7).Direction = ParameterDirection.Input
            oParam(7).Value = Subtotal

            oParam(8) = New SqlParameter("@AccountId", SqlDbType.Int)
            oParam(8).Direction = ParameterDirection.Input
            ' Same rule as UOM: an AccountId of 5 is sent as 5, while 0 or -3 is sent as NULL.
            oParam(8).Value = IIf(AccountId > 0, AccountId, DBNull.Value)


            oParam(9) = New SqlParameter("@RowType", SqlDbType.Int)
            oParam(9).Direction = ParameterDirection.Input
            oParam(9).Value = RowType

            ' RowType, SourceId and Ord have no NULL rule, so a 0 in any of them reaches the
            ' procedure as 0.
            oParam(10) = New SqlParameter("@SourceId", SqlDbType.Int)
            oParam(10).Direction = ParameterDirection.Input
            oParam(10).Value = SourceId

            oParam(11) = New SqlParameter("@Ord", SqlDbType.Int)
            oParam(11).Direction = ParameterDirection.Input
            oParam(11).Value = Ord

            oParam(12) = New SqlParameter("@ItemDate", SqlDbType.Date)
            oParam(12).Direction = ParameterDirection.Input
            ' ItemDate is a Date parameter, so a time of day is dropped.
            If ItemDate.HasValue Then oParam(12).Value = ItemDate.Value Else oParam(12).Value = DBNull.Value

            oParam(13) = New SqlParameter("@CodeCodeId", SqlDbType.Int)
            oParam(13).Direction = ParameterDirection.Input
            ' CodeCodeId follows the same rule: 0 or less becomes NULL, and a positive value goes
            ' as given.
            oParam(13).Value = IIf(CodeCodeId > 0, CodeCodeId, DBNull.Value)

            ' The DataSet is kept in ds only so the next statement can read the first row from it.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsInvoiceItems", oParam)


            ' An empty result throws IndexOutOfRangeException, and a NULL Id throws on the Long
            ' conversion.
            Return ds.Tables(0).Rows(0)("Id")

        End Function
        ''' <summary>
        ''' The invoice ids travel as one varchar string, so several invoices are removed in one
        ''' call.
        ''' </summary>
        Public Shared Sub deleteInvoices(ByVal Ids As String, userId As Integer)
            ' Deletes invoices under mode "Delete" of spCivilProjectsInvoice. It has the same
            ' three-parameter shape as the project-side delete methods.
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "Delete"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = Ids

            oParam(2) = New SqlParameter("@userId", SqlDbType.Int)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = userId

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam)
        End Sub
        Public Shared Function RefreshById(ByVal InvoiceId As Long) As DataTable
            Dim oParam(1) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "refresh_by_id"

            oParam(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = InvoiceId

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam).Tables(0)
        End Function
        ''' <summary>
        ''' Sends an invoice id and a list of detail ids under mode "before_save", with no user id
        ''' and no result read. SaveInvoice does not call it, so a caller that needs this step runs
        ''' it separately.
        ''' </summary>
        Public Shared Sub beforeSave(ByVal InvoiceId As Long, ByVal DetailIds As String)
            Dim oParam(2) As SqlParameter
            oParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            oParam(0).Direction = ParameterDirection.Input
            oParam(0).Value = "before_save"

            oParam(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            oParam(1).Direction = ParameterDirection.Input
            oParam(1).Value = DetailIds

            ' Here @Id holds the invoice id and @Ids the detail ids. This is the same pairing
            ' BuildInvoice uses for a project id and docket ids.
            oParam(2) = New SqlParameter("@Id", SqlDbType.BigInt)
            oParam(2).Direction = ParameterDirection.Input
            oParam(2).Value = InvoiceId


            ' The affected-row count is dropped, so only an error raised by the procedure tells
            ' the caller that the step failed.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectsInvoice", oParam)
        End Sub
    End Class
End Namespace
