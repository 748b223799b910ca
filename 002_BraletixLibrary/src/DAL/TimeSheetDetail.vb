' Carries one timesheet detail entry and provides shared data-access methods for it, each calling
' a stored procedure (or, for approval, a parameterised SQL statement) through SqlHelper on
' Utils.ConnectionString. Reads come back either as a raw DataSet or as objects built one per row
' by the DataRow constructor. The select, update and delete methods catch every exception and
' report failure as Nothing or -1. The save, approve and allowance methods have no Try block, so
' their exceptions reach the caller. The save methods return the id read from the first row of the
' procedure's result.
Imports System
Imports System.DateTime
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class TimeSheetDetail

        Private m_Id As Int64 = 0
        Private m_TimeSheetID As Int64 = 0
        ''' <summary>
        ''' Date and DateTime are the same type in Visual Basic, so this field can hold a time of
        ''' day even though it is sent to the database as a SQL date.
        ''' </summary>
        Private m_Date As Date = Date.MinValue
        Private m_StartTime As DateTime = DateTime.MinValue
        Private m_FinishTime As DateTime = DateTime.MinValue
        Private m_OT1 As Double = 0
        Private m_OT2 As Double = 0
        Private m_OT3 As Double = 0
        Private m_MealHours As Double = 0
        Private m_WorkedHours As Double = 0
        Private m_MachineHours As Double = 0
        Private m_IdleHours As Double = 0
        Private m_TravelHours As Double = 0
        Private m_BreakdownHours As Double = 0
        Private m_RepairsHours As Double = 0
        ''' <summary>
        ''' Notes and JobID start as empty strings so that a row with NULL in those columns still
        ''' leaves a usable value, because the DataRow constructor skips DBNull for these two only.
        ''' </summary>
        Private m_Notes As String = ""
        Private m_JobID As String = ""
        ''' <summary>
        ''' Written to the database as SmallInt, so only values from -32768 to 32767 can be saved.
        ''' </summary>
        Private m_ItemType As Integer = 0

        ''' <summary>
        ''' Leaves every field at its declared default so the caller can fill the object through its
        ''' properties.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Copies each argument through its property setter in the same order as the fields, with
        ''' no range or consistency checks.
        ''' </summary>
        Sub New(ByVal Id As Long, _
                ByVal TimeSheetID As Long, _
                ByVal dDate As DateTime, _
                ByVal StartTime As DateTime, _
                ByVal FinishTime As DateTime, _
                ByVal OT1 As Double, _
                ByVal OT2 As Double, _
                ByVal OT3 As Double, _
                ByVal MealHours As Double, _
                ByVal WorkedHours As Double, _
                ByVal MachineHours As Double, _
                ByVal IdleHours As Double, _
                ByVal TravelHours As Double, _
                ByVal BreakdownHours As Double, _
                ByVal RepairsHours As Double, _
                ByVal Notes As String, _
                ByVal JobID As String, _
                ByVal ItemType As Integer)
            Me.Id = Id
            Me.TimeSheetID = TimeSheetID
            Me.dDate = dDate
            Me.StartTime = StartTime
            Me.FinishTime = FinishTime
            Me.OT1 = OT1
            Me.OT2 = OT2
            Me.OT3 = OT3
            Me.MealHours = MealHours
            Me.WorkedHours = WorkedHours
            Me.MachineHours = MachineHours
            Me.IdleHours = IdleHours
            Me.TravelHours = TravelHours
            Me.BreakdownHours = BreakdownHours
            Me.RepairsHours = RepairsHours
            Me.Notes = Notes
            Me.JobID = JobID
            Me.ItemType = ItemType
        End Sub
        ''' <summary>
        ''' Builds an object from a result row by column name, so each listed column must exist or
        ''' the indexer throws. Only Notes and JobID are guarded against DBNull, so NULL in any
        ''' other column fails the implicit conversion. Implicit conversion also turns a decimal
        ''' column into Double, for example 7.50 into 7.5.
        ''' </summary>
        Sub New(ByVal Data As DataRow)
            Me.Id = Data("Id")
            Me.TimeSheetID = Data("TimeSheetID")
            ' The column is named Date, while the property is dDate.
            Me.dDate = Data("Date")
            Me.StartTime = Data("StartTime")
            Me.FinishTime = Data("FinishTime")
            Me.OT1 = Data("OT1")
            Me.OT2 = Data("OT2")
            Me.OT3 = Data("OT3")
            Me.MealHours = Data("MealHours")
            Me.WorkedHours = Data("WorkedHours")
            Me.MachineHours = Data("MachineHours")
            Me.IdleHours = Data("IdleHours")
            Me.TravelHours = Data("TravelHours")
            Me.BreakdownHours = Data("BreakdownHours")
            Me.RepairsHours = Data("RepairsHours")
            ' On DBNull the field keeps its empty-string default instead of receiving Nothing.
            If Not TypeOf Data("Notes") Is DBNull Then Me.Notes = Data("Notes")
            If Not TypeOf Data("JobID") Is DBNull Then Me.JobID = Data("JobID")
            Me.ItemType = Data("ItemType")
        End Sub

        ''' <summary>
        ''' Returns the procedure's DataSet unchanged. Any exception, such as a failed connection,
        ''' yields Nothing, so callers must test for Nothing instead of catching.
        ''' </summary>
        Public Shared Function SelectAllTimeSheetDetail() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                    CommandType.StoredProcedure, "TimeSheetDetail_SelectAll", Nothing)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns an empty list when the first table has no rows and Nothing when anything throws.
        ''' If a single row fails in the DataRow constructor, for example through NULL in a numeric
        ''' column, the rows already converted are discarded and the whole call returns Nothing.
        ''' </summary>
        Public Shared Function SelectAllAsListTimeSheetDetail() As List(Of TimeSheetDetail)
            Dim TimeSheetDetailList As New List(Of TimeSheetDetail)
            Dim myRow As DataRow
            Try
                Dim myDataSet As DataSet
                myDataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                    CommandType.StoredProcedure, "TimeSheetDetail_SelectAll", Nothing)

                ' Reads only the first table of the result.
                For Each myRow In myDataSet.Tables(0).Rows
                    TimeSheetDetailList.Add(New TimeSheetDetail(myRow))
                Next

                Return TimeSheetDetailList
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing in four cases: no DataSet, no tables, no rows, or an exception. A caller
        ''' therefore cannot tell a missing Id from a database error. When several rows come back,
        ''' only the first is used.
        ''' </summary>
        Public Shared Function SelectTimeSheetDetail(ByVal Id As Int64) As TimeSheetDetail
            Dim myParameters(0) As SqlParameter
            ' BigInt with size 8 matches the Int64 argument.
            myParameters(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = Id
            Try
                Dim myDataSet As DataSet
                myDataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                    CommandType.StoredProcedure, "TimeSheetDetail_Select", _
                    myParameters)

                If myDataSet Is Nothing Then
                    Return Nothing
                End If

                If myDataSet.Tables.Count < 1 Then
                    Return Nothing
                End If

                If myDataSet.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return New TimeSheetDetail(myDataSet.Tables(0).Rows(0))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Returns 0 when the procedure runs without error and -1 on any exception. The scalar
        ''' result is discarded, so 0 does not show that a row with this Id existed. Because the
        ''' command is a stored procedure, parameters are matched by their names, not by their
        ''' positions in the array.
        ''' </summary>
        Public Shared Function UpdateTimeSheetDetail(ByVal Id As Int64, _
                                                     ByVal TimeSheetID As Int64, _
                                                     ByVal dDate As DateTime, _
                                                     ByVal StartTime As DateTime, _
                                                     ByVal FinishTime As DateTime, _
                                                     ByVal OT1 As Double, _
                                                     ByVal OT2 As Double, _
                                                     ByVal OT3 As Double, _
                                                     ByVal MealHours As Double, _
                                                     ByVal WorkedHours As Double, _
                                                     ByVal MachineHours As Double, _
                                                     ByVal IdleHours As Double, _
                                                     ByVal TravelHours As Double, _
                                                     ByVal BreakdownHours As Double, _
                                                     ByVal RepairsHours As Double, _
                                                     ByVal Notes As String, _
                                                     ByVal JobID As String, _
                                                     ByVal ItemType As Integer) As Integer
            Dim myParameters(17) As SqlParameter
            myParameters(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = Id
            myParameters(1) = New SqlParameter("@TimeSheetID", SqlDbType.BigInt, 8)
            myParameters(1).Direction = ParameterDirection.Input
            myParameters(1).Value = TimeSheetID
            ' A SQL date keeps only the day, so any time part of dDate is lost. A value at 14:30
            ' is stored as that day alone.
            myParameters(2) = New SqlParameter("@Date", SqlDbType.Date, 3)
            myParameters(2).Direction = ParameterDirection.Input
            myParameters(2).Value = dDate
            ' StartTime and FinishTime are sent as DateTime, so their time of day is kept, unlike
            ' @Date.
            myParameters(3) = New SqlParameter("@StartTime", SqlDbType.DateTime, 8)
            myParameters(3).Direction = ParameterDirection.Input
            myParameters(3).Value = StartTime
            myParameters(4) = New SqlParameter("@FinishTime", SqlDbType.DateTime, 8)
            myParameters(4).Direction = ParameterDirection.Input
            myParameters(4).Value = FinishTime
            ' Each Double hours value is sent as a Decimal parameter, and the same pattern repeats
            ' for every hours field that follows.
            myParameters(5) = New SqlParameter("@OT1", SqlDbType.Decimal, 5)
            myParameters(5).Direction = ParameterDirection.Input
            myParameters(5).Value = OT1
            myParameters(6) = New SqlParameter("@OT2", SqlDbType.Decimal, 5)
            myParameters(6).Direction = ParameterDirection.Input
            myParameters(6).Value = OT2
            myParameters(7) = New SqlParameter("@OT3", SqlDbType.Decimal, 5)
            myParameters(7).Direction = ParameterDirection.Input
            myParameters(7).Value = OT3
            myParameters(8) = New SqlParameter("@MealHours", SqlDbType.Decimal, 5)
            myParameters(8).Direction = ParameterDirection.Input
            myParameters(8).Value = MealHours
            myParameters(9) = New SqlParameter("@WorkedHours", SqlDbType.Decimal, 5)
            myParameters(9).Direction = ParameterDirection.Input
            myParameters(9).Value = WorkedHours
            myParameters(10) = New SqlParameter("@MachineHours", SqlDbType.Decimal, 5)
            myParameters(10).Direction = ParameterDirection.Input
            myParameters(10).Value = MachineHours
            myParameters(11) = New SqlParameter("@IdleHours", SqlDbType.Decimal, 5)
            myParameters(11).Direction = ParameterDirection.Input
            myParameters(11).Value = IdleHours
            myParameters(12) = New SqlParameter("@TravelHours", SqlDbType.Decimal, 5)
            myParameters(12).Direction = ParameterDirection.Input
            myParameters(12).Value = TravelHours
            myParameters(13) = New SqlParameter("@BreakdownHours", SqlDbType.Decimal, 5)
            myParameters(13).Direction = ParameterDirection.Input
            myParameters(13).Value = BreakdownHours
            myParameters(14) = New SqlParameter("@RepairsHours", SqlDbType.Decimal, 5)
            myParameters(14).Direction = ParameterDirection.Input
            myParameters(14).Value = RepairsHours
            ' Notes and JobID are capped at 255 characters by the parameter size. A Nothing value
            ' leaves the parameter without a value for the procedure.
            myParameters(15) = New SqlParameter("@Notes", SqlDbType.VarChar, 255)
            myParameters(15).Direction = ParameterDirection.Input
            myParameters(15).Value = Notes
            myParameters(16) = New SqlParameter("@JobID", SqlDbType.VarChar, 255)
            myParameters(16).Direction = ParameterDirection.Input
            myParameters(16).Value = JobID
            ' An ItemType outside the SmallInt range fails at execution, and the method then
            ' returns -1.
            myParameters(17) = New SqlParameter("@ItemType", SqlDbType.SmallInt, 2)
            myParameters(17).Direction = ParameterDirection.Input
            myParameters(17).Value = ItemType
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, _
                    CommandType.StoredProcedure, "TimeSheetDetail_Update", _
                    myParameters)
                Return 0
            Catch ex As Exception
                Return -1
            End Try
        End Function
        ''' <summary>
        ''' Uses the same 0/-1 convention as the update. It also returns 0 when no row had this Id,
        ''' unless the procedure itself raises an error.
        ''' </summary>
        Public Shared Function DeleteTimeSheetDetail(ByVal Id As Int64) As Integer
            Dim myParameters(0) As SqlParameter
            myParameters(0) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = Id
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, _
                    CommandType.StoredProcedure, "TimeSheetDetail_Delete", _
                    myParameters)
                Return 0
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Sends a different field set from UpdateTimeSheetDetail: it adds totals, approval, office
        ''' notes, ordinary hours, pay category GUIDs and the user, and leaves out worked, machine,
        ''' idle, breakdown, repairs hours and JobID. It returns the id column of the first result
        ''' row. Errors are not caught, and an empty result makes Rows(0) throw.
        ''' </summary>
        Public Shared Function SaveTimeSheetDetail(ByVal TimeSheetID As Int64, ByVal dDate As Date, ByVal StartTime As DateTime, ByVal FinishTime As Date, ByVal OT1 As Double, ByVal OT2 As Double, ByVal OT3 As Double, ByVal MealHours As Double, ByVal Notes As String, ByVal ItemType As Int32, ByVal TotalHours As Double, ByVal isApproved As Boolean, ByVal TravelHours As Double, ByVal ID As Long, ByVal OfficeNotes As String, ByVal OrdinaryHours As Double, ByVal OrdinaryCatId As Guid, ByVal OT1CatId As Guid, ByVal OT2CatId As Guid, ByVal OT3CatId As Guid, ByVal UserId As Integer) As Int64
            ' The array holds 28 slots (0 to 27), but slots 8 to 13 and slot 15 are never assigned
            ' and stay Nothing.
            Dim myParameters(27) As SqlParameter


            myParameters(0) = New SqlParameter("@TimeSheetID", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = TimeSheetID

            myParameters(1) = New SqlParameter("@Date", SqlDbType.Date, 3)
            myParameters(1).Direction = ParameterDirection.Input
            myParameters(1).Value = dDate

            myParameters(2) = New SqlParameter("@StartTime", SqlDbType.DateTime, 8)
            myParameters(2).Direction = ParameterDirection.Input
            myParameters(2).Value = StartTime

            ' FinishTime is declared As Date, which is the same type as DateTime, so its time of
            ' day is kept.
            myParameters(3) = New SqlParameter("@FinishTime", SqlDbType.DateTime, 8)
            myParameters(3).Direction = ParameterDirection.Input
            myParameters(3).Value = FinishTime

            myParameters(4) = New SqlParameter("@OT1", SqlDbType.Decimal, 5)
            myParameters(4).Direction = ParameterDirection.Input
            myParameters(4).Value = OT1

            myParameters(5) = New SqlParameter("@OT2", SqlDbType.Decimal, 5)
            myParameters(5).Direction = ParameterDirection.Input
            myParameters(5).Value = OT2

            myParameters(6) = New SqlParameter("@OT3", SqlDbType.Decimal, 5)
            myParameters(6).Direction = ParameterDirection.Input
            myParameters(6).Value = OT3

            myParameters(7) = New SqlParameter("@MealHours", SqlDbType.Decimal, 5)
            myParameters(7).Direction = ParameterDirection.Input
            myParameters(7).Value = MealHours

            myParameters(14) = New SqlParameter("@Notes", SqlDbType.VarChar, 255)
            myParameters(14).Direction = ParameterDirection.Input
            myParameters(14).Value = Notes

            myParameters(16) = New SqlParameter("@ItemType", SqlDbType.SmallInt, 2)
            myParameters(16).Direction = ParameterDirection.Input
            myParameters(16).Value = ItemType

            myParameters(17) = New SqlParameter("@TotalHours", SqlDbType.Decimal, 5)
            myParameters(17).Direction = ParameterDirection.Input
            myParameters(17).Value = TotalHours

            myParameters(18) = New SqlParameter("@Id", SqlDbType.BigInt, 8)
            myParameters(18).Direction = ParameterDirection.Input
            myParameters(18).Value = ID

            myParameters(19) = New SqlParameter("@isApproved", SqlDbType.Bit)
            myParameters(19).Direction = ParameterDirection.Input
            myParameters(19).Value = isApproved
            ' Has no size given, unlike the hours parameters above; ADO.NET infers the size from
            ' the value.
            myParameters(20) = New SqlParameter("@TravelHours", SqlDbType.Decimal)
            myParameters(20).Direction = ParameterDirection.Input
            myParameters(20).Value = TravelHours
            ' Has no size given, so OfficeNotes is not limited to 255 characters the way @Notes
            ' is.
            myParameters(21) = New SqlParameter("@OfficeNotes", SqlDbType.VarChar)
            myParameters(21).Direction = ParameterDirection.Input
            myParameters(21).Value = OfficeNotes
            myParameters(22) = New SqlParameter("@OrdinaryHours", SqlDbType.Decimal)
            myParameters(22).Direction = ParameterDirection.Input
            myParameters(22).Value = OrdinaryHours

            ' Guid.Empty is treated as "no category" and sent as SQL NULL. The OT1, OT2 and OT3
            ' category parameters below follow the same rule.
            myParameters(23) = New SqlParameter("@OrdinaryCatId", SqlDbType.UniqueIdentifier)
            myParameters(23).Direction = ParameterDirection.Input
            If OrdinaryCatId <> Guid.Empty Then
                myParameters(23).Value = OrdinaryCatId
            Else
                myParameters(23).Value = DBNull.Value
            End If

            myParameters(24) = New SqlParameter("@OT1CatId", SqlDbType.UniqueIdentifier)
            myParameters(24).Direction = ParameterDirection.Input
            If OT1CatId <> Guid.Empty Then
                myParameters(24).Value = OT1CatId
            Else
                myParameters(24).Value = DBNull.Value
            End If
            myParameters(25) = New SqlParameter("@OT2CatId", SqlDbType.UniqueIdentifier)
            myParameters(25).Direction = ParameterDirection.Input
            If OT2CatId <> Guid.Empty Then
                myParameters(25).Value = OT2CatId
            Else
                myParameters(25).Value = DBNull.Value
            End If
            myParameters(26) = New SqlParameter("@OT3CatId", SqlDbType.UniqueIdentifier)
            myParameters(26).Direction = ParameterDirection.Input
            If OT3CatId <> Guid.Empty Then
                myParameters(26).Value = OT3CatId
            Else
                myParameters(26).Value = DBNull.Value
            End If
            myParameters(27) = New SqlParameter("@UserId", SqlDbType.Int)
            myParameters(27).Direction = ParameterDirection.Input
            myParameters(27).Value = UserId
            ' CLng converts whatever numeric type the procedure returns for id. A missing table or
            ' row, or a NULL id, throws to the caller.
            Return CLng(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_TimeSheetDetail", myParameters).Tables(0).Rows(0)("id"))
        End Function
        ''' <summary>
        ''' Runs a parameterised UPDATE text command instead of a stored procedure, so the values
        ''' never become part of the SQL string. The array has three slots, but only two are filled.
        ''' An ID that matches no row changes nothing and raises no error, and exceptions are not
        ''' caught.
        ''' </summary>
        Public Shared Sub ApproveTimeSheetDetail(ByVal ID As Int64, ByVal isApproved As Boolean)
            Dim myParameters(2) As SqlParameter


            myParameters(0) = New SqlParameter("@ID", SqlDbType.BigInt)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = ID
            myParameters(1) = New SqlParameter("@isApproved", SqlDbType.Bit)
            myParameters(1).Direction = ParameterDirection.Input
            myParameters(1).Value = isApproved
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update TimeSheetDetail set isApproved=@isApproved Where ID=@ID", myParameters)
        End Sub
        Public Shared Function Save_TimeSheetDetailActivities(ByVal ID As Int64, ByVal TimeSheetDetailID As Int64, ByVal siteID As Int64, ByVal costCode As Int64, ByVal StartTime As DateTime, ByVal FinishTime As DateTime, ByVal Notes As String, ByVal AllowanceIDs As String) As Int64
            Dim myParameters(7) As SqlParameter


            myParameters(0) = New SqlParameter("@ID", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = ID

            myParameters(1) = New SqlParameter("@TimeSheetDetailID", SqlDbType.BigInt)
            myParameters(1).Direction = ParameterDirection.Input
            myParameters(1).Value = TimeSheetDetailID
            myParameters(2) = New SqlParameter("@siteID", SqlDbType.BigInt)
            myParameters(2).Direction = ParameterDirection.Input
            myParameters(2).Value = siteID
            myParameters(3) = New SqlParameter("@costCode", SqlDbType.BigInt)
            myParameters(3).Direction = ParameterDirection.Input
            myParameters(3).Value = costCode

            myParameters(4) = New SqlParameter("@start", SqlDbType.DateTime, 8)
            myParameters(4).Direction = ParameterDirection.Input
            myParameters(4).Value = StartTime
            myParameters(5) = New SqlParameter("@finish", SqlDbType.DateTime, 8)
            myParameters(5).Direction = ParameterDirection.Input
            myParameters(5).Value = FinishTime
            myParameters(6) = New SqlParameter("@Notes", SqlDbType.VarChar, 255)
            myParameters(6).Direction = ParameterDirection.Input
            myParameters(6).Value = Notes
            myParameters(7) = New SqlParameter("@AllowanceIDs", SqlDbType.VarChar)
            myParameters(7).Direction = ParameterDirection.Input
            myParameters(7).Value = AllowanceIDs
            ' An empty result or a NULL id throws instead of returning a value.
            Return CLng(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_TimeSheetDetailActivities", myParameters).Tables(0).Rows(0)("id"))
        End Function
        Public Shared Function save_TimeSheetDetailAllowance(ByVal ID As Int64, ByVal AllowanceID As Integer, ByVal TimeSheetDetailID As Integer, ByVal Rate As Decimal, ByVal Qty As Decimal, ByVal PayrollCatId As String) As Integer
            Dim myParameters(5) As SqlParameter

            myParameters(0) = New SqlParameter("@ID", SqlDbType.BigInt, 8)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = ID

            myParameters(1) = New SqlParameter("@PayrollCatId", SqlDbType.UniqueIdentifier)
            myParameters(1).Direction = ParameterDirection.Input
            ' An empty PayrollCatId becomes SQL NULL. A non-empty value must parse as a GUID, or
            ' New Guid throws before the database is reached. A Nothing value throws on .Length.
            If PayrollCatId.Length > 0 Then
                myParameters(1).Value = New Guid(PayrollCatId)
            Else
                myParameters(1).Value = DBNull.Value
            End If

            myParameters(2) = New SqlParameter("@TimeSheetDetailID", SqlDbType.Int)
            myParameters(2).Direction = ParameterDirection.Input
            myParameters(2).Value = TimeSheetDetailID
            myParameters(3) = New SqlParameter("@AllowanceID", SqlDbType.Int)
            myParameters(3).Direction = ParameterDirection.Input
            myParameters(3).Value = AllowanceID

            myParameters(4) = New SqlParameter("@Rate", SqlDbType.Decimal)
            myParameters(4).Direction = ParameterDirection.Input
            myParameters(4).Value = Rate
            myParameters(5) = New SqlParameter("@Qty", SqlDbType.Decimal)
            myParameters(5).Direction = ParameterDirection.Input
            myParameters(5).Value = Qty
            Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_TimeSheetDetailAllowance", myParameters).Tables(0).Rows(0)("Id"))
        End Function

        Public Shared Sub Before_save_TimeSheetDetailAllowance(ByVal TimeSheetDetailID As Integer, ByVal OkIds As String)
            Dim myParameters(2) As SqlParameter

            myParameters(0) = New SqlParameter("@ID", SqlDbType.Int)
            myParameters(0).Direction = ParameterDirection.Input
            myParameters(0).Value = TimeSheetDetailID
            myParameters(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            myParameters(1).Direction = ParameterDirection.Input
            myParameters(1).Value = OkIds
            myParameters(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            myParameters(2).Direction = ParameterDirection.Input
            ' The mode text must match exactly what TimeSheetFunctions expects, or the intended
            ' branch will not run.
            myParameters(2).Value = "Before_save_TimeSheetDetailAllowance"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", myParameters)
        End Sub
        ''' <summary>
        ''' Like every property below, it reads and writes its backing field directly, with no
        ''' validation or change tracking.
        ''' </summary>
        Public Property Id As Long
            Get
                Return m_Id
            End Get
            Set(value As Long)
                m_Id = value
            End Set
        End Property

        Public Property TimeSheetID As Long
            Get
                Return m_TimeSheetID
            End Get
            Set(value As Long)
                m_TimeSheetID = value
            End Set
        End Property

        Public Property dDate As Date
            Get
                Return m_Date
            End Get
            Set(value As Date)
                m_Date = value
            End Set
        End Property

        Public Property StartTime As DateTime
            Get
                Return m_StartTime
            End Get
            Set(value As DateTime)
                m_StartTime = value
            End Set
        End Property

        Public Property FinishTime As DateTime
            Get
                Return m_FinishTime
            End Get
            Set(value As DateTime)
                m_FinishTime = value
            End Set
        End Property

        Public Property OT1 As Double
            Get
                Return m_OT1
            End Get
            Set(value As Double)
                m_OT1 = value
            End Set
        End Property

        Public Property OT2 As Double
            Get
                Return m_OT2
            End Get
            Set(value As Double)
                m_OT2 = value
            End Set
        End Property

        Public Property OT3 As Double
            Get
                Return m_OT3
            End Get
            Set(value As Double)
                m_OT3 = value
            End Set
        End Property

        Public Property MealHours As Double
            Get
                Return m_MealHours
            End Get
            Set(value As Double)
                m_MealHours = value
            End Set
        End Property

        Public Property WorkedHours As Double
            Get
                Return m_WorkedHours
            End Get
            Set(value As Double)
                m_WorkedHours = value
            End Set
        End Property

        Public Property MachineHours As Double
            Get
                Return m_MachineHours
            End Get
            Set(value As Double)
                m_MachineHours = value
            End Set
        End Property

        Public Property IdleHours As Double
            Get
                Return m_IdleHours
            End Get
            Set(value As Double)
                m_IdleHours = value
            End Set
        End Property

        Public Property TravelHours As Double
            Get
                Return m_TravelHours
            End Get
            Set(value As Double)
                m_TravelHours = value
            End Set
        End Property

        Public Property BreakdownHours As Double
            Get
                Return m_BreakdownHours
            End Get
            Set(value As Double)
                m_BreakdownHours = value
            End Set
        End Property

        Public Property RepairsHours As Double
            Get
                Return m_RepairsHours
            End Get
            Set(value As Double)
                m_RepairsHours = value
            End Set
        End Property

        Public Property Notes As String
            Get
                Return m_Notes
            End Get
            Set(value As String)
                m_Notes = value
            End Set
        End Property

        Public Property JobID As String
            Get
                Return m_JobID
            End Get
            Set(value As String)
                m_JobID = value
            End Set
        End Property

        Public Property ItemType As Integer
            Get
                Return m_ItemType
            End Get
            Set(value As Integer)
                m_ItemType = value
            End Set
        End Property
    End Class

End Namespace
