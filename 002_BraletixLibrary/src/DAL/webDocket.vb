' Maps rows of the webDocket table to objects and wraps that table's stored procedures and plain
' queries as shared methods. Reads go through SqlHelper.ExecuteDataset with
' Utils.ConnectionString, and the DataRow constructor turns each returned row into a webDocket,
' keeping field defaults for DBNull columns. Insert and Update take every column as a separate
' argument rather than a webDocket instance, so callers copy values across themselves; the
' properties never reach the database on their own. Insert and Update turn any exception inside
' their Try into -1, while the select, lookup and delete methods let exceptions reach the caller.
' The shared methods use no instance fields, so no state is shared between calls.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

    Public Class webDocket

        ''' <summary>
        ''' Defaults stand in for absent columns: 0 for numbers, "" for text, False for the flag,
        ''' and Date.MinValue (what Nothing gives a Date) for the three dates. Once read, a stored 0
        ''' or "" cannot be told apart from a null column.
        ''' </summary>
        Private m_DocketID As Integer = 0
        Private m_SupplierContactID As Integer = 0
        Private m_JobID As Integer = 0
        Private m_MachineID As Integer = 0
        ''' <summary>
        ''' Start and finish times are held as text, not Date, and Insert and Update send them as
        ''' NVarChar with a declared length of 10.
        ''' </summary>
        Private m_StartTime As String = ""
        Private m_FinishTime As String = ""
        Private m_DownTime As Double = 0
        Private m_TravelTime As Double = 0
        Private m_PONumber As String = ""
        Private m_WorkDescription As String = ""
        Private m_ContactName As String = ""
        Private m_Email As String = ""
        Private m_Signature As String = ""
        Private m_DateAdded As Date = Nothing
        Private m_DateUpdated As Date = Nothing
        Private m_DocketCreated As Boolean = False
        Private m_DocketNum As String = ""
        Private m_DateSubmitted As Date = Nothing
        Private m_Latitude As Double = 0
        Private m_Longitude As Double = 0
        ''' <summary>
        ''' Set only by the DataRow constructor and the JobNotes property; the 20-argument
        ''' constructor has no matching argument, so it stays "" there.
        ''' </summary>
        Private mJobNotes As String = ""


        ''' <summary>
        ''' Leaves every field at its declared default; callers fill the properties afterwards.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Copies each argument into its field with no checks.
        ''' </summary>
        Public Sub New(ByVal DocketID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal MachineID As Integer, ByVal StartTime As String, ByVal FinishTime As String, ByVal DownTime As Double, ByVal TravelTime As Double, ByVal PONumber As String, ByVal WorkDescription As String, ByVal ContactName As String, ByVal Email As String, ByVal Signature As String, ByVal DateAdded As Date, ByVal DateUpdated As Date, ByVal DocketCreated As Boolean, ByVal DocketNum As String, ByVal DateSubmitted As Date, ByVal Latitude As Double, ByVal Longitude As Double)

            m_DocketID = DocketID
            m_SupplierContactID = SupplierContactID
            m_JobID = JobID
            m_MachineID = MachineID
            m_StartTime = StartTime
            m_FinishTime = FinishTime
            m_DownTime = DownTime
            m_TravelTime = TravelTime
            m_PONumber = PONumber
            m_WorkDescription = WorkDescription
            m_ContactName = ContactName
            m_Email = Email
            m_Signature = Signature
            m_DateAdded = DateAdded
            m_DateUpdated = DateUpdated
            m_DocketCreated = DocketCreated
            m_DocketNum = DocketNum
            m_DateSubmitted = DateSubmitted
            m_Latitude = Latitude
            m_Longitude = Longitude

        End Sub


        ''' <summary>
        ''' Columns are read by name, so the row must contain every column named here, JobNotes
        ''' included, or the indexer throws. Assignments rely on implicit conversion from Object to
        ''' each field's type.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)

            ' These four IDs, and StartTime below, are assigned without a DBNull test, so a null
            ' in any of them makes the conversion throw and no object is built.
            m_DocketID = Data("DocketID")
            m_SupplierContactID = Data("SupplierContactID")
            m_JobID = Data("JobID")
            m_MachineID = Data("MachineID")
            m_StartTime = Data("StartTime")
            ' Example: a row with FinishTime null and DownTime 1.5 leaves FinishTime as "" and
            ' sets DownTime to 1.5.
            If Not TypeOf (Data("FinishTime")) Is DBNull Then
                m_FinishTime = Data("FinishTime")
            End If
            If Not TypeOf (Data("DownTime")) Is DBNull Then
                m_DownTime = Data("DownTime")
            End If
            If Not TypeOf (Data("TravelTime")) Is DBNull Then
                m_TravelTime = Data("TravelTime")
            End If
            If Not TypeOf (Data("PONumber")) Is DBNull Then
                m_PONumber = Data("PONumber")
            End If
            If Not TypeOf (Data("WorkDescription")) Is DBNull Then
                m_WorkDescription = Data("WorkDescription")
            End If
            If Not TypeOf (Data("ContactName")) Is DBNull Then
                m_ContactName = Data("ContactName")
            End If
            If Not TypeOf (Data("Email")) Is DBNull Then
                m_Email = Data("Email")
            End If
            If Not TypeOf (Data("Signature")) Is DBNull Then
                m_Signature = Data("Signature")
            End If
            ' DateAdded has no DBNull test, unlike DateUpdated and DateSubmitted, so it must be
            ' non-null in every row read.
            m_DateAdded = Data("DateAdded")
            If Not TypeOf (Data("DateUpdated")) Is DBNull Then
                m_DateUpdated = Data("DateUpdated")
            End If
            If Not TypeOf (Data("DocketCreated")) Is DBNull Then
                m_DocketCreated = Data("DocketCreated")
            End If
            If Not TypeOf (Data("DocketNum")) Is DBNull Then
                m_DocketNum = Data("DocketNum")
            End If
            If Not TypeOf (Data("DateSubmitted")) Is DBNull Then
                m_DateSubmitted = Data("DateSubmitted")
            End If
            If Not TypeOf (Data("Latitude")) Is DBNull Then
                m_Latitude = Data("Latitude")
            End If
            If Not TypeOf (Data("Longitude")) Is DBNull Then
                m_Longitude = Data("Longitude")
            End If
            ' JobNotes goes through ToString, so any non-null column type becomes text;
            ' DBNull.Value.Equals gives the same test as the TypeOf checks above.
            mJobNotes = ""
            If Not DBNull.Value.Equals(Data("JobNotes")) Then
                mJobNotes = Data("JobNotes").ToString
            End If

        End Sub


        ''' <summary>
        ''' The properties read and write the fields with no validation; setting them changes
        ''' nothing in the database.
        ''' </summary>
        Public Property DocketID() As Integer
            Get
                Return m_DocketID
            End Get
            Set(ByVal value As Integer)
                m_DocketID = value
            End Set
        End Property


        Public Property SupplierContactID() As Integer
            Get
                Return m_SupplierContactID
            End Get
            Set(ByVal value As Integer)
                m_SupplierContactID = value
            End Set
        End Property


        Public Property JobID() As Integer
            Get
                Return m_JobID
            End Get
            Set(ByVal value As Integer)
                m_JobID = value
            End Set
        End Property


        Public Property MachineID() As Integer
            Get
                Return m_MachineID
            End Get
            Set(ByVal value As Integer)
                m_MachineID = value
            End Set
        End Property


        Public Property StartTime() As String
            Get
                Return m_StartTime
            End Get
            Set(ByVal value As String)
                m_StartTime = value
            End Set
        End Property


        Public Property FinishTime() As String
            Get
                Return m_FinishTime
            End Get
            Set(ByVal value As String)
                m_FinishTime = value
            End Set
        End Property

        ''' <summary>
        ''' JobNotes has no argument in the 20-argument constructor, though Insert and Update both
        ''' take it.
        ''' </summary>
        Public Property JobNotes() As String
            Get
                Return mJobNotes
            End Get
            Set(ByVal value As String)
                mJobNotes = value
            End Set
        End Property


        Public Property DownTime() As Double
            Get
                Return m_DownTime
            End Get
            Set(ByVal value As Double)
                m_DownTime = value
            End Set
        End Property


        Public Property TravelTime() As Double
            Get
                Return m_TravelTime
            End Get
            Set(ByVal value As Double)
                m_TravelTime = value
            End Set
        End Property


        Public Property PONumber() As String
            Get
                Return m_PONumber
            End Get
            Set(ByVal value As String)
                m_PONumber = value
            End Set
        End Property


        Public Property WorkDescription() As String
            Get
                Return m_WorkDescription
            End Get
            Set(ByVal value As String)
                m_WorkDescription = value
            End Set
        End Property


        Public Property ContactName() As String
            Get
                Return m_ContactName
            End Get
            Set(ByVal value As String)
                m_ContactName = value
            End Set
        End Property


        Public Property Email() As String
            Get
                Return m_Email
            End Get
            Set(ByVal value As String)
                m_Email = value
            End Set
        End Property


        Public Property Signature() As String
            Get
                Return m_Signature
            End Get
            Set(ByVal value As String)
                m_Signature = value
            End Set
        End Property


        ''' <summary>
        ''' Holds Date.MinValue when the object was not read from a row; DateUpdated and
        ''' DateSubmitted also hold it when their column was null.
        ''' </summary>
        Public Property DateAdded() As Date
            Get
                Return m_DateAdded
            End Get
            Set(ByVal value As Date)
                m_DateAdded = value
            End Set
        End Property


        Public Property DateUpdated() As Date
            Get
                Return m_DateUpdated
            End Get
            Set(ByVal value As Date)
                m_DateUpdated = value
            End Set
        End Property


        Public Property DocketCreated() As Boolean
            Get
                Return m_DocketCreated
            End Get
            Set(ByVal value As Boolean)
                m_DocketCreated = value
            End Set
        End Property


        Public Property DocketNum() As String
            Get
                Return m_DocketNum
            End Get
            Set(ByVal value As String)
                m_DocketNum = value
            End Set
        End Property


        Public Property DateSubmitted() As Date
            Get
                Return m_DateSubmitted
            End Get
            Set(ByVal value As Date)
                m_DateSubmitted = value
            End Set
        End Property


        ''' <summary>
        ''' Latitude and Longitude read 0 both for a stored 0 and for a null column.
        ''' </summary>
        Public Property Latitude() As Double
            Get
                Return m_Latitude
            End Get
            Set(ByVal value As Double)
                m_Latitude = value
            End Set
        End Property


        Public Property Longitude() As Double
            Get
                Return m_Longitude
            End Get
            Set(ByVal value As Double)
                m_Longitude = value
            End Set
        End Property


        ''' <summary>
        ''' Any error is passed on to the caller.
        ''' </summary>
        Public Shared Function SelectAllwebDocket() As DataSet

            ' Runs the procedure with no parameters and returns the whole DataSet as filled, with
            ' every table it produced.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_SelectAll", Nothing)

        End Function


        ''' <summary>
        ''' Any error is passed on to the caller. One row that fails to convert fails the whole
        ''' call. When the query returns no rows, the result is an empty list.
        ''' </summary>
        Public Shared Function SelectAllAsListwebDocket() As List(Of webDocket)

            ' Rows are added in the order the first table holds them, so the list follows the
            ' procedure's own row order.
            Dim mList As New List(Of webDocket)


            ' Only the first table is read; any further tables from the procedure are ignored.
            Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_SelectAll", Nothing)

            ' A result without a first table throws here, and the Catch passes that on to the
            ' caller.
            For Each dr As DataRow In DS.Tables(0).Rows
                mList.Add(New webDocket(dr))
            Next
            Return mList

        End Function


        ''' <summary>
        ''' Returns Nothing when the ID is not found; any error is passed on to the caller. Only
        ''' the first returned row is used.
        ''' </summary>
        Public Shared Function SelectwebDocket(ByVal DocketID As Integer) As webDocket

            ' A one-element array; size 4 is the byte width of SQL int.
            Dim sqlParameters As SqlParameter() = New SqlParameter(0) {}
            sqlParameters(0) = New SqlParameter("@DocketID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = DocketID


            Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_Select", sqlParameters)

            ' The three checks turn a missing DataSet, no table or no row into Nothing instead of
            ' an exception; example: an ID with no match gives an empty first table and stops at
            ' the third check.
            If DS Is Nothing Then
                Return Nothing
            End If

            If DS.Tables.Count < 1 Then
                Return Nothing
            End If

            If DS.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New webDocket(DS.Tables(0).Rows(0))

        End Function
        ''' <summary>
        ''' The JobID column is matched against the booking ID. If several dockets share a JobID,
        ''' only the first row is returned, and with no ORDER BY which one comes first is not fixed.
        ''' Returns Nothing when there is no match; any error is passed on to the caller.
        ''' </summary>
        Public Shared Function SelectwebDocketByBookingID(ByVal BookingID As Integer) As webDocket

            Dim sqlParameters As SqlParameter() = New SqlParameter(0) {}
            sqlParameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = BookingID


            ' Plain SQL text with a bound parameter rather than a stored procedure; select *
            ' returns every table column, and the DataRow constructor needs each column it names,
            ' JobNotes included, to be among them.
            Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from webDocket where JobID=@BookingID", sqlParameters)

            If DS Is Nothing Then
                Return Nothing
            End If

            If DS.Tables.Count < 1 Then
                Return Nothing
            End If

            If DS.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New webDocket(DS.Tables(0).Rows(0))

        End Function
        ''' <summary>
        ''' Returns True when at least one webDocket row has JobID equal to BookingID. select 1
        ''' fetches only a row per match, so two dockets for one job still give True and none gives
        ''' False. There are no Nothing or table-count checks here, so a result without a first
        ''' table throws to the caller.
        ''' </summary>
        Public Shared Function isBookigHasWebDocket(ByVal BookingID As Integer) As Boolean

            Dim sqlParameters As SqlParameter() = New SqlParameter(0) {}
            sqlParameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = BookingID
            Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select 1 from webDocket where JobID=@BookingID", sqlParameters)
            Return DS.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Returns the first table of webPreStartAnswers rows whose JobID equals BookingID, with
        ''' all their columns; no match gives a table with zero rows, and errors reach the caller.
        ''' </summary>
        Public Shared Function SelectwebPreStartAnswersByBookingID(ByVal BookingID As Integer) As DataTable
            Dim sqlParameters As SqlParameter() = New SqlParameter(0) {}
            sqlParameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = BookingID
            Dim DS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from webPreStartAnswers where JobID=@BookingID", sqlParameters)
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Sends 29 values to webDocket_Update in one call, returning 0 when the call completes and
        ''' -1 when anything inside the Try throws; the exception is discarded. A 0 does not say
        ''' whether a row with that DocketID existed. Unlike Insert, text arguments are passed as
        ''' given, without appending "".
        ''' </summary>
        Public Shared Function UpdatewebDocket(ByVal DocketID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal MachineID As Integer, ByVal StartTime As String, ByVal FinishTime As String, ByVal DownTime As Double, ByVal TravelTime As Double, ByVal PONumber As String, ByVal WorkDescription As String, ByVal ContactName As String, ByVal Email As String, ByVal Signature As String, ByVal DateAdded As Date, ByVal DateUpdated As Date, ByVal DocketCreated As Boolean, ByVal DocketNum As String, ByVal DateSubmitted As Date, ByVal Latitude As Double, ByVal Longitude As Double, ByVal unloadSignature As String, ByVal loadSignature As String, ByVal depotReturn As String, ByVal leaveDepot As String, ByVal JobNotes As String, ByVal JobNumber As String, Optional ByVal firstLift As String = "", Optional ByVal lastLift As String = "", Optional ByVal workArea As String = "") As Integer

            ' New SqlParameter(28) sets the upper bound, giving slots 0 through 28; each slot is
            ' filled before the call.
            Dim sqlParameters As SqlParameter() = New SqlParameter(28) {}

            sqlParameters(0) = New SqlParameter("@DocketID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = DocketID

            sqlParameters(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = SupplierContactID

            sqlParameters(2) = New SqlParameter("@JobID", SqlDbType.Int, 4)
            sqlParameters(2).Direction = ParameterDirection.Input
            sqlParameters(2).Value = JobID

            sqlParameters(3) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
            sqlParameters(3).Direction = ParameterDirection.Input
            sqlParameters(3).Value = MachineID

            sqlParameters(4) = New SqlParameter("@StartTime", SqlDbType.NVarChar, 10)
            sqlParameters(4).Direction = ParameterDirection.Input
            sqlParameters(4).Value = StartTime

            sqlParameters(5) = New SqlParameter("@FinishTime", SqlDbType.NVarChar, 10)
            sqlParameters(5).Direction = ParameterDirection.Input
            sqlParameters(5).Value = FinishTime

            sqlParameters(6) = New SqlParameter("@DownTime", SqlDbType.Float, 8)
            sqlParameters(6).Direction = ParameterDirection.Input
            sqlParameters(6).Value = DownTime

            sqlParameters(7) = New SqlParameter("@TravelTime", SqlDbType.Float, 8)
            sqlParameters(7).Direction = ParameterDirection.Input
            sqlParameters(7).Value = TravelTime

            sqlParameters(8) = New SqlParameter("@PONumber", SqlDbType.VarChar, 20)
            sqlParameters(8).Direction = ParameterDirection.Input
            sqlParameters(8).Value = PONumber

            sqlParameters(9) = New SqlParameter("@WorkDescription", SqlDbType.VarChar, 2000)
            sqlParameters(9).Direction = ParameterDirection.Input
            sqlParameters(9).Value = WorkDescription

            sqlParameters(10) = New SqlParameter("@ContactName", SqlDbType.VarChar, 50)
            sqlParameters(10).Direction = ParameterDirection.Input
            sqlParameters(10).Value = ContactName

            sqlParameters(11) = New SqlParameter("@Email", SqlDbType.VarChar, 255)
            sqlParameters(11).Direction = ParameterDirection.Input
            sqlParameters(11).Value = Email

            ' No size is given for Signature, so its length follows the value sent.
            sqlParameters(12) = New SqlParameter("@Signature", SqlDbType.NVarChar)
            sqlParameters(12).Direction = ParameterDirection.Input
            sqlParameters(12).Value = Signature

            sqlParameters(13) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            sqlParameters(13).Direction = ParameterDirection.Input
            sqlParameters(13).Value = DateAdded

            sqlParameters(14) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
            sqlParameters(14).Direction = ParameterDirection.Input
            sqlParameters(14).Value = DateUpdated

            sqlParameters(15) = New SqlParameter("@DocketCreated", SqlDbType.Bit, 1)
            sqlParameters(15).Direction = ParameterDirection.Input
            sqlParameters(15).Value = DocketCreated

            sqlParameters(16) = New SqlParameter("@DocketNum", SqlDbType.VarChar, 50)
            sqlParameters(16).Direction = ParameterDirection.Input
            sqlParameters(16).Value = DocketNum

            sqlParameters(17) = New SqlParameter("@DateSubmitted", SqlDbType.DateTime, 8)
            sqlParameters(17).Direction = ParameterDirection.Input
            sqlParameters(17).Value = DateSubmitted

            sqlParameters(18) = New SqlParameter("@Latitude", SqlDbType.Float, 8)
            sqlParameters(18).Direction = ParameterDirection.Input
            sqlParameters(18).Value = Latitude

            sqlParameters(19) = New SqlParameter("@Longitude", SqlDbType.Float, 8)
            sqlParameters(19).Direction = ParameterDirection.Input
            sqlParameters(19).Value = Longitude

            sqlParameters(20) = New SqlParameter("@unloadSignature", SqlDbType.NVarChar)
            sqlParameters(20).Direction = ParameterDirection.Input
            sqlParameters(20).Value = unloadSignature

            sqlParameters(21) = New SqlParameter("@depotReturn", SqlDbType.VarChar, 20)
            sqlParameters(21).Direction = ParameterDirection.Input
            sqlParameters(21).Value = depotReturn

            sqlParameters(22) = New SqlParameter("@leaveDepot", SqlDbType.VarChar, 20)
            sqlParameters(22).Direction = ParameterDirection.Input
            sqlParameters(22).Value = leaveDepot

            sqlParameters(23) = New SqlParameter("@JobNotes", SqlDbType.VarChar, 2000)
            sqlParameters(23).Direction = ParameterDirection.Input
            sqlParameters(23).Value = JobNotes

            sqlParameters(24) = New SqlParameter("@JobNumber", SqlDbType.VarChar, 50)
            sqlParameters(24).Direction = ParameterDirection.Input
            sqlParameters(24).Value = JobNumber

            sqlParameters(25) = New SqlParameter("@firstLift", SqlDbType.VarChar, 5)
            sqlParameters(25).Direction = ParameterDirection.Input
            ' Spaces are removed everywhere, then Trim drops other white space at the ends;
            ' example: " 7 30 " becomes "730". firstLift, lastLift and workArea must not be
            ' Nothing: these calls run outside the Try, so a Nothing throws to the caller instead
            ' of giving -1.
            sqlParameters(25).Value = firstLift.Replace(" ", "").Trim()
            sqlParameters(26) = New SqlParameter("@lastLift", SqlDbType.VarChar, 5)
            sqlParameters(26).Direction = ParameterDirection.Input
            sqlParameters(26).Value = lastLift.Replace(" ", "").Trim()
            sqlParameters(27) = New SqlParameter("@workArea", SqlDbType.VarChar, 200)
            sqlParameters(27).Direction = ParameterDirection.Input
            ' Only the ends are trimmed, so inner spaces stay: " north yard " becomes "north
            ' yard".
            sqlParameters(27).Value = workArea.Trim()

            ' loadSignature fills the last slot although it comes before depotReturn in the
            ' argument list.
            sqlParameters(28) = New SqlParameter("loadSignature", SqlDbType.NVarChar)
            sqlParameters(28).Direction = ParameterDirection.Input
            sqlParameters(28).Value = loadSignature

            Try
                ' ExecuteScalar is used only to run the procedure; its first-column result is
                ' ignored.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_Update", sqlParameters)

                Return 0

            Catch ex As Exception
                ' Every failure, whether a constraint, conversion or connection error, becomes -1
                ' with no detail kept.
                Return -1
            End Try

        End Function


        ''' <summary>
        ''' Runs webDocket_Delete and returns 0 whenever the call completes; any exception reaches
        ''' the caller instead of becoming -1 as in Insert and Update, and whether a row was removed
        ''' is not reported.
        ''' </summary>
        Public Shared Function DeletewebDocket(ByVal DocketID As Integer) As Integer

            Dim sqlParameters As SqlParameter() = New SqlParameter(0) {}
            sqlParameters(0) = New SqlParameter("@DocketID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = DocketID

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_Delete", sqlParameters)

            Return 0

        End Function


        ''' <summary>
        ''' Adds one docket through webDocket_Insert and hands the new key back through the ByRef
        ''' DocketID. Returns 0 on success and -1 when anything inside the Try throws. The five
        ''' optional strings default to "".
        ''' </summary>
        Public Shared Function InsertwebDocket(ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal MachineID As Integer, ByVal StartTime As String, ByVal FinishTime As String, ByVal DownTime As Double, ByVal TravelTime As Double, ByVal PONumber As String, ByVal WorkDescription As String, ByVal ContactName As String, ByVal Email As String, ByVal Signature As String, ByVal DateAdded As Date, ByVal DateUpdated As Date, ByVal DocketCreated As Boolean, ByVal DocketNum As String, ByVal DateSubmitted As Date, ByVal Latitude As Double, ByVal Longitude As Double, ByRef DocketID As Integer, ByVal unloadSignature As String, ByVal loadSignature As String, ByVal depotReturn As String, ByVal leaveDepot As String, ByVal JobNotes As String, ByVal JobNumber As String, Optional ByVal firstLift As String = "", Optional ByVal lastLift As String = "", Optional ByVal workArea As String = "", Optional ByVal unloadContactName As String = "", Optional ByVal unloadContactEmail As String = "") As Integer
            ' Upper bound 30 gives 31 slots; slot 19 must stay the @DocketID parameter, because
            ' the new ID is read back from that index after the call.
            Dim sqlParameters As SqlParameter() = New SqlParameter(30) {}

            sqlParameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            sqlParameters(0).Direction = ParameterDirection.Input
            sqlParameters(0).Value = SupplierContactID

            sqlParameters(1) = New SqlParameter("@JobID", SqlDbType.Int, 4)
            sqlParameters(1).Direction = ParameterDirection.Input
            sqlParameters(1).Value = JobID

            sqlParameters(2) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
            sqlParameters(2).Direction = ParameterDirection.Input
            sqlParameters(2).Value = MachineID

            sqlParameters(3) = New SqlParameter("@StartTime", SqlDbType.NVarChar, 10)
            sqlParameters(3).Direction = ParameterDirection.Input
            ' Appending "" turns a Nothing argument into an empty string, so these text columns
            ' get "" instead of no value; depotReturn, leaveDepot, JobNotes, JobNumber, both
            ' signatures passed later and the unload contact fields are sent as given.
            sqlParameters(3).Value = StartTime & ""

            sqlParameters(4) = New SqlParameter("@FinishTime", SqlDbType.NVarChar, 10)
            sqlParameters(4).Direction = ParameterDirection.Input
            sqlParameters(4).Value = FinishTime & ""

            sqlParameters(5) = New SqlParameter("@DownTime", SqlDbType.Float, 8)
            sqlParameters(5).Direction = ParameterDirection.Input
            sqlParameters(5).Value = DownTime

            sqlParameters(6) = New SqlParameter("@TravelTime", SqlDbType.Float, 8)
            sqlParameters(6).Direction = ParameterDirection.Input
            sqlParameters(6).Value = TravelTime

            sqlParameters(7) = New SqlParameter("@PONumber", SqlDbType.VarChar, 20)
            sqlParameters(7).Direction = ParameterDirection.Input
            sqlParameters(7).Value = PONumber & ""

            sqlParameters(8) = New SqlParameter("@WorkDescription", SqlDbType.VarChar, 2000)
            sqlParameters(8).Direction = ParameterDirection.Input
            sqlParameters(8).Value = WorkDescription & ""

            ' ContactName and Email are NVarChar here but VarChar in Update.
            sqlParameters(9) = New SqlParameter("@ContactName", SqlDbType.NVarChar, 50)
            sqlParameters(9).Direction = ParameterDirection.Input
            sqlParameters(9).Value = ContactName & ""

            sqlParameters(10) = New SqlParameter("@Email", SqlDbType.NVarChar, 255)
            sqlParameters(10).Direction = ParameterDirection.Input
            sqlParameters(10).Value = Email & ""

            sqlParameters(11) = New SqlParameter("@Signature", SqlDbType.NVarChar)
            sqlParameters(11).Direction = ParameterDirection.Input
            sqlParameters(11).Value = Signature & ""

            ' A Date left at its default, Date.MinValue, lies before the earliest SQL datetime
            ' value, so sending it for any of the three dates makes the call fail and the method
            ' return -1.
            sqlParameters(12) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            sqlParameters(12).Direction = ParameterDirection.Input
            sqlParameters(12).Value = DateAdded

            sqlParameters(13) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
            sqlParameters(13).Direction = ParameterDirection.Input
            sqlParameters(13).Value = DateUpdated

            sqlParameters(14) = New SqlParameter("@DocketCreated", SqlDbType.Bit, 1)
            sqlParameters(14).Direction = ParameterDirection.Input
            sqlParameters(14).Value = DocketCreated

            sqlParameters(15) = New SqlParameter("@DocketNum", SqlDbType.VarChar, 50)
            sqlParameters(15).Direction = ParameterDirection.Input
            sqlParameters(15).Value = DocketNum & ""

            sqlParameters(16) = New SqlParameter("@DateSubmitted", SqlDbType.DateTime, 8)
            sqlParameters(16).Direction = ParameterDirection.Input
            sqlParameters(16).Value = DateSubmitted

            sqlParameters(17) = New SqlParameter("@Latitude", SqlDbType.Float, 8)
            sqlParameters(17).Direction = ParameterDirection.Input
            sqlParameters(17).Value = Latitude

            sqlParameters(18) = New SqlParameter("@Longitude", SqlDbType.Float, 8)
            sqlParameters(18).Direction = ParameterDirection.Input
            sqlParameters(18).Value = Longitude

            ' InputOutput: the caller's DocketID goes in, and the value the procedure writes back
            ' is read from this same parameter object after the call.
            sqlParameters(19) = New SqlParameter("@DocketID", SqlDbType.Int, 4)
            sqlParameters(19).Direction = ParameterDirection.InputOutput
            sqlParameters(19).Value = DocketID

            sqlParameters(20) = New SqlParameter("@unloadSignature", SqlDbType.NVarChar)
            sqlParameters(20).Direction = ParameterDirection.Input
            sqlParameters(20).Value = unloadSignature

            sqlParameters(21) = New SqlParameter("@depotReturn", SqlDbType.VarChar, 20)
            sqlParameters(21).Direction = ParameterDirection.Input
            sqlParameters(21).Value = depotReturn

            sqlParameters(22) = New SqlParameter("@leaveDepot", SqlDbType.VarChar, 20)
            sqlParameters(22).Direction = ParameterDirection.Input
            sqlParameters(22).Value = leaveDepot

            sqlParameters(23) = New SqlParameter("@JobNotes", SqlDbType.VarChar, 2000)
            sqlParameters(23).Direction = ParameterDirection.Input
            sqlParameters(23).Value = JobNotes

            sqlParameters(24) = New SqlParameter("@JobNumber", SqlDbType.VarChar, 50)
            sqlParameters(24).Direction = ParameterDirection.Input
            sqlParameters(24).Value = JobNumber

            sqlParameters(25) = New SqlParameter("@firstLift", SqlDbType.VarChar, 5)
            sqlParameters(25).Direction = ParameterDirection.Input
            ' Cleaned as in Update; a Nothing in any of these three throws before the Try, so the
            ' caller sees an exception rather than -1.
            sqlParameters(25).Value = firstLift.Replace(" ", "").Trim()
            sqlParameters(26) = New SqlParameter("@lastLift", SqlDbType.VarChar, 5)
            sqlParameters(26).Direction = ParameterDirection.Input
            sqlParameters(26).Value = lastLift.Replace(" ", "").Trim()
            sqlParameters(27) = New SqlParameter("workArea", SqlDbType.VarChar, 200)
            sqlParameters(27).Direction = ParameterDirection.Input
            sqlParameters(27).Value = workArea.Trim()
            sqlParameters(28) = New SqlParameter("loadSignature", SqlDbType.NVarChar)
            sqlParameters(28).Direction = ParameterDirection.Input
            sqlParameters(28).Value = loadSignature
            ' No size is given for the two unload contact parameters, so their length follows the
            ' value sent.
            sqlParameters(29) = New SqlParameter("unloadContactName", SqlDbType.VarChar)
            sqlParameters(29).Direction = ParameterDirection.Input
            sqlParameters(29).Value = unloadContactName
            sqlParameters(30) = New SqlParameter("unloadContactEmail", SqlDbType.VarChar)
            sqlParameters(30).Direction = ParameterDirection.Input
            sqlParameters(30).Value = unloadContactEmail
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocket_Insert", sqlParameters)

                ' The returned Object is converted to Integer on assignment; if that conversion
                ' throws, the Catch returns -1 and DocketID keeps the value the caller passed in.
                DocketID = sqlParameters(19).Value

                Return 0

            Catch ex As Exception
                Return -1
            End Try

        End Function


    End Class

End Namespace
