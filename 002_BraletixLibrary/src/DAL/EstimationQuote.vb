' Maps rows of the EstimationQuote table to objects and wraps the stored procedures and one text
' command that read, insert, update and delete them, all run through SqlHelper on
' Utils.ConnectionString. Reads return a raw DataSet or DataTable, or objects built by the DataRow
' constructor. Writes take every column as a separate argument rather than an instance. On the way
' in, the writes turn "no value" sentinels (IDs of zero or below, dates in 1900 or earlier) into
' DBNull. On the way out, the DataRow constructor turns NULL back into 0, "", Nothing or False, so
' an unset value reads back as its sentinel. InsertEstimationQuote hands the new key back through
' its ByRef QuoteID once the procedure has run.
Imports System
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

    ''' <summary>
    ''' Plain data holder for one quote row plus shared data-access methods; instances hold no
    ''' connection and are never saved by themselves, since Insert and Update take their values as
    ''' arguments.
    ''' </summary>
    Public Class EstimationQuote
        ''' <summary>
        ''' Initial values are what an instance from the parameterless constructor exposes until
        ''' properties are set.
        ''' </summary>
        Private m_QuoteID As Integer = 0
        Private m_QuoteDate As DateTime = DateTime.MinValue
        Private m_QuoteNumber As String = ""
        Private m_JobName As String = ""
        Private m_ClientID As Integer = 0
        Private m_ClientContactID As Integer = 0
        Private m_EstimationID As Integer = 0
        Private m_LastUpdated As DateTime = DateTime.MinValue
        Private m_UpdatedBy As Integer = 0
        Private m_DateAdded As DateTime = DateTime.MinValue
        Private m_AddedBy As Integer = 0

        ''' <summary>
        ''' Numeric and date defaults here equal what the DataRow constructor substitutes for NULL,
        ''' but OtherInfo and MaterialQtyInfo start as "" here while a NULL column leaves them
        ''' Nothing.
        ''' </summary>
        Private m_FromAddressID As Long = 0
        Private m_ScopeOfWork As String = ""
        Private m_CommenceDate As DateTime = DateTime.MinValue
        Private m_DayAllowed As Integer = 0
        Private m_LoadingMachine As String = ""
        Private m_LoadingTimeAllow As Integer = 0
        Private m_OtherInfo As String = ""
        Private m_MaterialQtyInfo As String = ""
        Private m_QuoteStatus As Integer = 0
        Private m_StartTime As DateTime = DateTime.MinValue
        Private m_MachineID As Long = 0
        Private m_LoadingMachineID As Long = 0
        Private m_SiteAddressID As Integer = 0
        ''' <summary>
        ''' Filled only by the DataRow constructor or the property setter; neither the
        ''' field-by-field constructor nor Insert/Update take this value, so it is never written
        ''' back from here.
        ''' </summary>
        Private m_OriginalQuoteID As Integer = 0
        Private m_PrintScope As Boolean = False

        ''' <summary>
        ''' Leaves every field at its declared default, for callers that fill the properties one at
        ''' a time.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        'constructor used to add a new record
        Public Sub New(ByVal QuoteID As Integer, ByVal QuoteDate As DateTime, ByVal QuoteNumber As String, ByVal JobName As String, ByVal ClientID As Integer, ByVal ClientContactID As Integer, ByVal EstimationID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal DateAdded As DateTime, ByVal AddedBy As Integer, ByVal ScopeOfWork As String, ByVal CommenceDate As DateTime, ByVal DayAllowed As Integer, ByVal LoadingMachine As String, ByVal LoadingTimeAllow As Integer, ByVal OtherInfo As String, ByVal MaterialQtyInfo As String, ByVal QuoteStatus As Integer, ByVal StartTime As DateTime, ByVal FromAddressID As Long, ByVal MachineID As Integer, ByVal LoadingMachineID As Integer, SiteAddressID As Integer, PrintScope As Boolean)
            ' Copies each argument straight into its field with no NULL or sentinel handling;
            ' MachineID and LoadingMachineID arrive as Integer and widen into Long fields, and
            ' m_OriginalQuoteID keeps its default of 0.
            m_QuoteID = QuoteID
            m_QuoteDate = QuoteDate
            m_QuoteNumber = QuoteNumber
            m_JobName = JobName
            m_ClientID = ClientID
            m_ClientContactID = ClientContactID
            m_EstimationID = EstimationID
            m_LastUpdated = LastUpdated
            m_UpdatedBy = UpdatedBy
            m_DateAdded = DateAdded
            m_AddedBy = AddedBy

            m_ScopeOfWork = ScopeOfWork
            m_CommenceDate = CommenceDate
            m_DayAllowed = DayAllowed
            m_LoadingMachine = LoadingMachine
            m_LoadingTimeAllow = LoadingTimeAllow
            m_OtherInfo = OtherInfo
            m_MaterialQtyInfo = MaterialQtyInfo

            m_QuoteStatus = QuoteStatus
            m_StartTime = StartTime
            m_FromAddressID = FromAddressID
            m_MachineID = MachineID
            m_LoadingMachineID = LoadingMachineID
            m_SiteAddressID = SiteAddressID
            m_PrintScope = PrintScope
        End Sub

        'constructor uses the DataRow returned from
        'any method that will return a Single record
        Public Sub New(ByVal Data As DataRow)
            ' These columns are cast without a DBNull test, so a NULL in QuoteID, QuoteDate,
            ' QuoteNumber, JobName, ClientID, LastUpdated, UpdatedBy, DateAdded or AddedBy makes
            ' CType throw InvalidCastException and no object is built.
            m_QuoteID = CType(Data("QuoteID"), Integer)
            m_QuoteDate = CType(Data("QuoteDate"), DateTime)
            m_QuoteNumber = CType(Data("QuoteNumber"), String)
            m_JobName = CType(Data("JobName"), String)
            m_ClientID = CType(Data("ClientID"), Integer)

            ' A NULL contact leaves the field at its initializer value of 0, which the write
            ' methods send back as NULL.
            If Not TypeOf Data("ClientContactID") Is System.DBNull Then
                m_ClientContactID = CType(Data("ClientContactID"), Integer)
            End If

            ' Each optional column below is first set to its empty value and then overwritten only
            ' when the column is not DBNull, so a NULL always yields 0, "", Nothing or False.
            m_EstimationID = 0
            If Not System.DBNull.Value.Equals(Data("EstimationID")) Then
                m_EstimationID = CType(Data("EstimationID"), Integer)
            End If

            ' No reset is needed here because the field initializer has already set 0 on this new
            ' object.
            If Not System.DBNull.Value.Equals(Data("FromAddressID")) Then
                m_FromAddressID = CType(Data("FromAddressID"), Long)
            End If

            m_LastUpdated = CType(Data("LastUpdated"), DateTime)
            m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
            m_DateAdded = CType(Data("DateAdded"), DateTime)
            m_AddedBy = CType(Data("AddedBy"), Integer)

            m_ScopeOfWork = ""
            If Not System.DBNull.Value.Equals(Data("ScopeOfWork")) Then
                m_ScopeOfWork = CType(Data("ScopeOfWork"), String)
            End If

            ' Nothing for a DateTime is DateTime.MinValue (year 1), which the write methods treat
            ' as year <= 1900 and store as NULL again.
            m_CommenceDate = Nothing
            If Not System.DBNull.Value.Equals(Data("CommenceDate")) Then
                m_CommenceDate = CType(Data("CommenceDate"), DateTime)
            End If

            m_DayAllowed = 0
            If Not System.DBNull.Value.Equals(Data("DayAllowed")) Then
                m_DayAllowed = CType(Data("DayAllowed"), Integer)
            End If

            m_LoadingMachine = ""
            If Not System.DBNull.Value.Equals(Data("LoadingMachine")) Then
                m_LoadingMachine = CType(Data("LoadingMachine"), String)
            End If

            m_LoadingTimeAllow = 0
            If Not System.DBNull.Value.Equals(Data("LoadingTimeAllow")) Then
                m_LoadingTimeAllow = CType(Data("LoadingTimeAllow"), Integer)
            End If

            ' Assigned from Object without CType, relying on implicit conversion; a NULL column
            ' leaves Nothing here rather than the "" used for ScopeOfWork.
            m_OtherInfo = Nothing
            If Not System.DBNull.Value.Equals(Data("OtherInfo")) Then
                m_OtherInfo = Data("OtherInfo")
            End If

            m_MaterialQtyInfo = Nothing
            If Not System.DBNull.Value.Equals(Data("MaterialQtyInfo")) Then
                m_MaterialQtyInfo = Data("MaterialQtyInfo")
            End If

            m_QuoteStatus = 0
            If Not System.DBNull.Value.Equals(Data("QuoteStatus")) Then
                ' Implicit conversion from the column's value to Integer; a NULL status reads as
                ' 0.
                m_QuoteStatus = Data("QuoteStatus")
            End If

            m_StartTime = Nothing
            If Not System.DBNull.Value.Equals(Data("StartTime")) Then
                ' A NULL start time becomes DateTime.MinValue, which Insert and Update store as
                ' NULL.
                m_StartTime = Data("StartTime")
            End If

            m_MachineID = 0
            If Not System.DBNull.Value.Equals(Data("MachineID")) Then
                ' Widened into the Long field; NULL reads as 0, which the write methods send back
                ' as NULL.
                m_MachineID = Data("MachineID")
            End If

            m_LoadingMachineID = 0
            If Not System.DBNull.Value.Equals(Data("LoadingMachineID")) Then
                m_LoadingMachineID = Data("LoadingMachineID")
            End If

            m_SiteAddressID = 0
            If Not System.DBNull.Value.Equals(Data("SiteAddressID")) Then
                m_SiteAddressID = Data("SiteAddressID")
            End If

            m_OriginalQuoteID = 0
            If Not System.DBNull.Value.Equals(Data("OriginalQuoteID")) Then
                ' The only place OriginalQuoteID is loaded from the database.
                m_OriginalQuoteID = Data("OriginalQuoteID")
            End If

            m_PrintScope = False
            If Not System.DBNull.Value.Equals(Data("PrintScope")) Then
                ' A bit column converts to Boolean; NULL reads as False.
                m_PrintScope = Data("PrintScope")
            End If
        End Sub


        ' Return all records in EstimationQuote table
        Public Shared Function SelectAllEstimationQuote() As DataSet
            Try
                ' Returns the procedure's DataSet untouched; rows are not converted to objects, so
                ' NULL columns stay DBNull for the caller.
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SelectAll")
            Catch e As Exception
                Throw e
            End Try
        End Function

        ' Return List(Of EstimationQuote) for all EstimationQuote records
        Public Shared Function SelectAllAsListEstimationQuote() As List(Of EstimationQuote)
            ' Each row goes through the DataRow constructor, so one row with NULL in a required
            ' column throws and no list is returned; a result with no rows yields an empty list.
            Dim list As New List(Of EstimationQuote)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SelectAll")
                ' Only the first result table is read.
                For Each row As DataRow In ds.Tables(0).Rows
                    list.Add(New EstimationQuote(row))
                Next
                Return list
            Catch e As Exception
                Throw e
            End Try
        End Function


        ' Return the EstimationQuote record indicated by @QuoteID primary key
        Public Shared Function SelectEstimationQuote(ByVal QuoteID As Integer) As EstimationQuote
            ' One Int parameter keyed by primary key; the same shape is reused by
            ' DeleteEstimationQuote.
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = QuoteID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_Select", arParams)
                ' The three guards return Nothing for a missing DataSet, a missing table or an
                ' empty table, so an unknown QuoteID gives Nothing rather than an exception and
                ' callers must test for it.
                If ds Is Nothing Then
                    Return Nothing
                End If
                If ds.Tables.Count() < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count() < 1 Then
                    Return Nothing
                End If

                ' If the procedure returns more than one row, only the first becomes the object.
                Return New EstimationQuote(ds.Tables(0).Rows(0))
            Catch e As Exception
                Throw e
            End Try
        End Function

        ''' <summary>
        ''' Sets the EmailSent flag for one quote. It runs a parameterized text command instead of a
        ''' stored procedure and has no Try block, so database errors reach the caller directly. A
        ''' QuoteID that matches no row changes nothing and raises no error. EmailSent is not one of
        ''' this class's fields, so reading a quote does not show it.
        ''' </summary>
        Public Shared Sub updateSentEmailStatus(ByVal QuoteID As Integer, ByVal EmailSent As Boolean)
            ' Two elements, indexes 0 and 1; values are bound by parameter name, so the SQL text
            ' carries no literal values.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            params(1) = New SqlParameter("@EmailSent", SqlDbType.Bit)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = EmailSent

            Dim Sql As String = "update EstimationQuote set EmailSent=@EmailSent  where QuoteID=@QuoteID"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, Sql, params)
        End Sub

        ' Update record in EstimationQuote table
        ' New record values are based on supplied parameters
        Public Shared Function UpdateEstimationQuote(ByVal QuoteID As Integer, ByVal QuoteDate As DateTime, ByVal QuoteNumber As String, ByVal JobName As String, ByVal ClientID As Integer, ByVal ClientContactID As Integer, ByVal EstimationID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal DateAdded As DateTime, ByVal AddedBy As Integer, ByVal ScopeOfWork As String, ByVal CommenceDate As DateTime, ByVal DayAllowed As Integer, ByVal LoadingMachine As String, ByVal LoadingTimeAllow As Integer, ByVal OtherInfo As String, ByVal MaterialQtyInfo As String, ByVal QuoteStatus As Integer, ByVal StartTime As DateTime, ByVal FromAddressID As Long, ByVal MachineID As Integer, ByVal LoadingMachineID As Integer, ByVal SiteAddressID As Integer, PrintScope As Boolean) As Integer
            ' The array has upper bound 24, so it holds 25 parameters; the set matches
            ' InsertEstimationQuote except that QuoteID comes first and is input only. Names must
            ' match the parameters declared by EstimationQuote_Update.
            Dim arParams(24) As SqlParameter
            arParams(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = QuoteID

            arParams(1) = New SqlParameter("@QuoteDate", SqlDbType.DateTime, 8)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = QuoteDate

            arParams(2) = New SqlParameter("@QuoteNumber", SqlDbType.NVarChar, 15)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = QuoteNumber

            arParams(3) = New SqlParameter("@JobName", SqlDbType.NVarChar, 255)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = JobName

            arParams(4) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = ClientID

            arParams(5) = New SqlParameter("@ClientContactID", SqlDbType.Int, 4)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = ClientContactID
            ' Zero or negative means "no contact": for example, 0 is sent as NULL and 17 is sent
            ' as 17, matching the 0 the DataRow constructor gives for a NULL.
            If ClientContactID > 0 Then
                arParams(5).Value = ClientContactID
            Else
                arParams(5).Value = System.DBNull.Value
            End If


            arParams(6) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = EstimationID
            ' Same rule for EstimationID: values of 0 or below become NULL.
            If EstimationID > 0 Then
                arParams(6).Value = EstimationID
            Else
                arParams(6).Value = System.DBNull.Value
            End If

            arParams(7) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            arParams(7).Direction = ParameterDirection.Input
            arParams(7).Value = LastUpdated

            arParams(8) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            arParams(8).Direction = ParameterDirection.Input
            arParams(8).Value = UpdatedBy

            arParams(9) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            arParams(9).Direction = ParameterDirection.Input
            arParams(9).Value = DateAdded

            arParams(10) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
            arParams(10).Direction = ParameterDirection.Input
            arParams(10).Value = AddedBy

            ' No size is given for the VarChar text parameters, so SqlClient sizes each from the
            ' value passed.
            arParams(11) = New SqlParameter("@ScopeOfWork", SqlDbType.VarChar)
            arParams(11).Direction = ParameterDirection.Input
            arParams(11).Value = ScopeOfWork

            arParams(12) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
            arParams(12).Direction = ParameterDirection.Input
            ' Dates in year 1900 or earlier are treated as unset: DateTime.MinValue (year 1) and
            ' 1900-06-30 both go as NULL, while 1901-01-01 is sent as is.
            If CommenceDate.Year <= 1900 Then
                arParams(12).Value = DBNull.Value
            Else
                arParams(12).Value = CommenceDate
            End If

            arParams(13) = New SqlParameter("@DayAllowed", SqlDbType.Int)
            arParams(13).Direction = ParameterDirection.Input
            arParams(13).Value = DayAllowed

            arParams(14) = New SqlParameter("@LoadingMachine", SqlDbType.VarChar)
            arParams(14).Direction = ParameterDirection.Input
            arParams(14).Value = LoadingMachine

            arParams(15) = New SqlParameter("@LoadingTimeAllow", SqlDbType.Int)
            arParams(15).Direction = ParameterDirection.Input
            arParams(15).Value = LoadingTimeAllow

            arParams(16) = New SqlParameter("@OtherInfo", SqlDbType.VarChar)
            arParams(16).Direction = ParameterDirection.Input
            arParams(16).Value = OtherInfo

            arParams(17) = New SqlParameter("@MaterialQtyInfo", SqlDbType.VarChar)
            arParams(17).Direction = ParameterDirection.Input
            arParams(17).Value = MaterialQtyInfo

            arParams(18) = New SqlParameter("@QuoteStatus", SqlDbType.Int)
            arParams(18).Direction = ParameterDirection.Input
            arParams(18).Value = QuoteStatus

            arParams(19) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            arParams(19).Direction = ParameterDirection.Input
            ' Any year of 1900 or earlier is stored as NULL, as Insert does.
            If StartTime.Year <= 1900 Then
                arParams(19).Value = DBNull.Value
            Else
                arParams(19).Value = StartTime
            End If

            arParams(20) = New SqlParameter("@FromAddressID", SqlDbType.BigInt)
            arParams(20).Direction = ParameterDirection.Input
            ' Unlike the other IDs, FromAddressID has no sentinel test, so 0 is stored as 0 rather
            ' than NULL.
            arParams(20).Value = FromAddressID

            arParams(21) = New SqlParameter("@MachineID", SqlDbType.Int)
            arParams(21).Direction = ParameterDirection.Input
            ' MachineID, LoadingMachineID and SiteAddressID follow the same rule: a value of 0 or
            ' below is written as NULL.
            If MachineID > 0 Then
                arParams(21).Value = MachineID
            Else
                arParams(21).Value = System.DBNull.Value
            End If

            arParams(22) = New SqlParameter("@LoadingMachineID", SqlDbType.Int)
            arParams(22).Direction = ParameterDirection.Input
            If LoadingMachineID > 0 Then
                arParams(22).Value = LoadingMachineID
            Else
                arParams(22).Value = System.DBNull.Value
            End If

            arParams(23) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            arParams(23).Direction = ParameterDirection.Input
            If SiteAddressID > 0 Then
                arParams(23).Value = SiteAddressID
            Else
                arParams(23).Value = System.DBNull.Value
            End If

            ' PrintScope is always sent as a bit value, with no NULL case.
            arParams(24) = New SqlParameter("@PrintScope", SqlDbType.Bit)
            arParams(24).Direction = ParameterDirection.Input
            arParams(24).Value = PrintScope

            Try
                ' The scalar returned by the procedure is discarded, and any exception is
                ' rethrown, so a normal return is always 0.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_Update", arParams)

                Return 0
            Catch e As Exception
                Throw e
            End Try
        End Function

        'Delete record in EstimationQuote table
        'based on supplied table's primary key(s).
        Public Shared Function DeleteEstimationQuote(ByVal QuoteID As Integer) As Integer
            ' Deletes by primary key only; whether a row existed is not reported, and the return
            ' value is 0 whenever no exception occurs.
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = QuoteID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_Delete", arParams)

                Return 0
            Catch e As Exception
                Throw e
            End Try
        End Function


        ' Insert record into EstimationQuote table
        Public Shared Function InsertEstimationQuote(ByVal QuoteDate As DateTime, ByVal QuoteNumber As String, ByVal JobName As String, ByVal ClientID As Integer, ByVal ClientContactID As Integer, ByVal EstimationID As Integer, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal DateAdded As DateTime, ByVal AddedBy As Integer, ByRef QuoteID As Integer, ByVal ScopeOfWork As String, ByVal CommenceDate As DateTime, ByVal DayAllowed As Integer, ByVal LoadingMachine As String, ByVal LoadingTimeAllow As Integer, ByVal OtherInfo As String, ByVal MaterialQtyInfo As String, ByVal QuoteStatus As Integer, ByVal StartTime As DateTime, ByVal FromAddressID As Long, ByVal MachineID As Integer, ByVal LoadingMachineID As Integer, ByVal SiteAddressID As Integer, PrintScope As Boolean) As Integer
            ' Builds the same 25 parameters as UpdateEstimationQuote with the same NULL rules, but
            ' QuoteID sits at index 10 and is InputOutput so the procedure can hand back the new
            ' key.
            Dim arParams(24) As SqlParameter
            arParams(0) = New SqlParameter("@QuoteDate", SqlDbType.DateTime, 8)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = QuoteDate

            arParams(1) = New SqlParameter("@QuoteNumber", SqlDbType.NVarChar, 15)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = QuoteNumber

            arParams(2) = New SqlParameter("@JobName", SqlDbType.NVarChar, 255)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = JobName

            arParams(3) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = ClientID

            arParams(4) = New SqlParameter("@ClientContactID", SqlDbType.Int, 4)
            arParams(4).Direction = ParameterDirection.Input
            ' As in Update, 0 or below is written as NULL.
            If ClientContactID > 0 Then
                arParams(4).Value = ClientContactID
            Else
                arParams(4).Value = System.DBNull.Value
            End If


            arParams(5) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
            arParams(5).Direction = ParameterDirection.Input
            If EstimationID > 0 Then
                arParams(5).Value = EstimationID
            Else
                arParams(5).Value = System.DBNull.Value
            End If

            arParams(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = LastUpdated

            arParams(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            arParams(7).Direction = ParameterDirection.Input
            arParams(7).Value = UpdatedBy

            arParams(8) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            arParams(8).Direction = ParameterDirection.Input
            arParams(8).Value = DateAdded

            arParams(9) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
            arParams(9).Direction = ParameterDirection.Input
            arParams(9).Value = AddedBy

            ' The caller's current QuoteID is sent in, and whatever the procedure leaves in this
            ' parameter replaces it after execution.
            arParams(10) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            arParams(10).Direction = ParameterDirection.InputOutput
            arParams(10).Value = QuoteID

            arParams(11) = New SqlParameter("@ScopeOfWork", SqlDbType.VarChar)
            arParams(11).Direction = ParameterDirection.Input
            arParams(11).Value = ScopeOfWork

            arParams(12) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
            arParams(12).Direction = ParameterDirection.Input
            ' Year 1900 or earlier goes as NULL, the same cutoff Update uses for both dates.
            If CommenceDate.Year <= 1900 Then
                arParams(12).Value = DBNull.Value
            Else
                arParams(12).Value = CommenceDate
            End If

            arParams(13) = New SqlParameter("@DayAllowed", SqlDbType.Int)
            arParams(13).Direction = ParameterDirection.Input
            arParams(13).Value = DayAllowed

            arParams(14) = New SqlParameter("@LoadingMachine", SqlDbType.VarChar)
            arParams(14).Direction = ParameterDirection.Input
            arParams(14).Value = LoadingMachine

            arParams(15) = New SqlParameter("@LoadingTimeAllow", SqlDbType.Int)
            arParams(15).Direction = ParameterDirection.Input
            arParams(15).Value = LoadingTimeAllow

            arParams(16) = New SqlParameter("@OtherInfo", SqlDbType.VarChar)
            arParams(16).Direction = ParameterDirection.Input
            arParams(16).Value = OtherInfo

            arParams(17) = New SqlParameter("@MaterialQtyInfo", SqlDbType.VarChar)
            arParams(17).Direction = ParameterDirection.Input
            arParams(17).Value = MaterialQtyInfo

            arParams(18) = New SqlParameter("@QuoteStatus", SqlDbType.Int)
            arParams(18).Direction = ParameterDirection.Input
            arParams(18).Value = QuoteStatus

            arParams(19) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            arParams(19).Direction = ParameterDirection.Input
            ' Same 1900 cutoff for StartTime, so an unset DateTime.MinValue becomes NULL.
            If StartTime.Year <= 1900 Then
                arParams(19).Value = DBNull.Value
            Else
                arParams(19).Value = StartTime
            End If

            arParams(20) = New SqlParameter("@FromAddressID", SqlDbType.BigInt)
            arParams(20).Direction = ParameterDirection.Input
            arParams(20).Value = FromAddressID

            arParams(21) = New SqlParameter("@MachineID", SqlDbType.Int)
            arParams(21).Direction = ParameterDirection.Input
            ' Zero or below becomes NULL for the three machine and site IDs, as in Update.
            If MachineID > 0 Then
                arParams(21).Value = MachineID
            Else
                arParams(21).Value = System.DBNull.Value
            End If

            arParams(22) = New SqlParameter("@LoadingMachineID", SqlDbType.Int)
            arParams(22).Direction = ParameterDirection.Input
            If LoadingMachineID > 0 Then
                arParams(22).Value = LoadingMachineID
            Else
                arParams(22).Value = System.DBNull.Value
            End If

            arParams(23) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            arParams(23).Direction = ParameterDirection.Input
            If SiteAddressID > 0 Then
                arParams(23).Value = SiteAddressID
            Else
                arParams(23).Value = System.DBNull.Value
            End If

            arParams(24) = New SqlParameter("@PrintScope", SqlDbType.Bit)
            arParams(24).Direction = ParameterDirection.Input
            arParams(24).Value = PrintScope

            Try
                ' The scalar result is ignored; the new key is read only from the output
                ' parameter.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_Insert", arParams)

                ' Must run after execution, because the output value exists only once the
                ' procedure has returned; it is written back to the caller through the ByRef
                ' argument.
                QuoteID = arParams(10).Value

                Return 0
            Catch e As Exception
                Throw e
            End Try
        End Function

        Public Property SiteAddressID() As Long
            Get
                Return m_SiteAddressID
            End Get
            Set(ByVal Value As Long)
                m_SiteAddressID = Value
            End Set
        End Property

        ''' <summary>
        ''' Long to match the BigInt parameter that Insert and Update send for this column.
        ''' </summary>
        Public Property FromAddressID() As Long
            Get
                Return m_FromAddressID
            End Get
            Set(ByVal Value As Long)
                m_FromAddressID = Value
            End Set
        End Property

        Public Property MachineID() As Integer
            Get
                Return m_MachineID
            End Get
            Set(ByVal Value As Integer)
                m_MachineID = Value
            End Set
        End Property

        Public Property LoadingMachineID() As Integer
            Get
                Return m_LoadingMachineID
            End Get
            Set(ByVal Value As Integer)
                m_LoadingMachineID = Value
            End Set
        End Property

        ''' <summary>
        ''' Plain integer status with 0 as the value read for NULL; no set of allowed codes is
        ''' checked here.
        ''' </summary>
        Public Property QuoteStatus() As Integer
            Get
                Return m_QuoteStatus
            End Get
            Set(ByVal Value As Integer)
                m_QuoteStatus = Value
            End Set
        End Property

        Public Property ScopeOfWork() As String
            Get
                Return m_ScopeOfWork
            End Get
            Set(ByVal Value As String)
                m_ScopeOfWork = Value
            End Set
        End Property
        ''' <summary>
        ''' DateTime.MinValue here means "not set" and is written to the database as NULL.
        ''' </summary>
        Public Property CommenceDate() As DateTime
            Get
                Return m_CommenceDate
            End Get
            Set(ByVal Value As DateTime)
                m_CommenceDate = Value
            End Set
        End Property

        ''' <summary>
        ''' Same convention as CommenceDate: MinValue or any year up to 1900 is stored as NULL.
        ''' </summary>
        Public Property StartTime() As DateTime
            Get
                Return m_StartTime
            End Get
            Set(ByVal Value As DateTime)
                m_StartTime = Value
            End Set
        End Property

        Public Property DayAllowed() As Integer
            Get
                Return m_DayAllowed
            End Get
            Set(ByVal Value As Integer)
                m_DayAllowed = Value
            End Set
        End Property
        Public Property LoadingTimeAllow() As Integer
            Get
                Return m_LoadingTimeAllow
            End Get
            Set(ByVal Value As Integer)
                m_LoadingTimeAllow = Value
            End Set
        End Property

        Public Property LoadingMachine() As String
            Get
                Return m_LoadingMachine
            End Get
            Set(ByVal Value As String)
                m_LoadingMachine = Value
            End Set
        End Property

        ''' <summary>
        ''' May be Nothing rather than "" when the row's column was NULL.
        ''' </summary>
        Public Property OtherInfo() As String
            Get
                Return m_OtherInfo
            End Get
            Set(ByVal Value As String)
                m_OtherInfo = Value
            End Set
        End Property

        ''' <summary>
        ''' Also Nothing after loading a NULL column, while a new instance starts with "".
        ''' </summary>
        Public Property MaterialQtyInfo() As String
            Get
                Return m_MaterialQtyInfo
            End Get
            Set(ByVal Value As String)
                m_MaterialQtyInfo = Value
            End Set
        End Property

        ''' <summary>
        ''' 0 on an instance from the parameterless constructor; set from the database key when
        ''' loaded from a row.
        ''' </summary>
        Public Property QuoteID() As Integer
            Get
                Return m_QuoteID
            End Get
            Set(ByVal Value As Integer)
                m_QuoteID = Value
            End Set
        End Property

        Public Property PrintScope() As Boolean
            Get
                Return m_PrintScope
            End Get
            Set(ByVal Value As Boolean)
                m_PrintScope = Value
            End Set
        End Property

        Public Property QuoteDate() As DateTime
            Get
                Return m_QuoteDate
            End Get
            Set(ByVal Value As DateTime)
                m_QuoteDate = Value
            End Set
        End Property

        Public Property QuoteNumber() As String
            Get
                Return m_QuoteNumber
            End Get
            Set(ByVal Value As String)
                m_QuoteNumber = Value
            End Set
        End Property

        Public Property JobName() As String
            Get
                Return m_JobName
            End Get
            Set(ByVal Value As String)
                m_JobName = Value
            End Set
        End Property

        Public Property ClientID() As Integer
            Get
                Return m_ClientID
            End Get
            Set(ByVal Value As Integer)
                m_ClientID = Value
            End Set
        End Property

        ''' <summary>
        ''' 0 means no contact, both when read from a NULL column and when passed to Insert or
        ''' Update.
        ''' </summary>
        Public Property ClientContactID() As Integer
            Get
                Return m_ClientContactID
            End Get
            Set(ByVal Value As Integer)
                m_ClientContactID = Value
            End Set
        End Property

        ''' <summary>
        ''' 0 means no estimation link, with the same NULL mapping as ClientContactID.
        ''' </summary>
        Public Property EstimationID() As Integer
            Get
                Return m_EstimationID
            End Get
            Set(ByVal Value As Integer)
                m_EstimationID = Value
            End Set
        End Property

        ''' <summary>
        ''' Changes made through this setter are not persisted, since neither Insert nor Update
        ''' takes this value.
        ''' </summary>
        Public Property OriginalQuoteID() As Integer
            Get
                Return m_OriginalQuoteID
            End Get
            Set(ByVal Value As Integer)
                m_OriginalQuoteID = Value
            End Set
        End Property

        Public Property LastUpdated() As DateTime
            Get
                Return m_LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                m_LastUpdated = Value
            End Set
        End Property

        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(ByVal Value As Integer)
                m_UpdatedBy = Value
            End Set
        End Property

        Public Property DateAdded() As DateTime
            Get
                Return m_DateAdded
            End Get
            Set(ByVal Value As DateTime)
                m_DateAdded = Value
            End Set
        End Property

        Public Property AddedBy() As Integer
            Get
                Return m_AddedBy
            End Get
            Set(ByVal Value As Integer)
                m_AddedBy = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the first table from EstimationQuote_SearchByUserAndDate for one user. The
        ''' filter uses SqlDbType.Date, so any time part of QuoteFrom is dropped before it is sent.
        ''' Rows come back as a raw DataTable, with NULL columns left as DBNull.
        ''' </summary>
        Public Shared Function EstimationQuote_SearchByUserAndDate(ByVal userID As Integer, ByVal QuoteFrom As Date) As DataTable
            Dim arParams(1) As SqlClient.SqlParameter
            arParams(0) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = userID

            arParams(1) = New SqlParameter("@QuoteFrom ", SqlDbType.Date)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = QuoteFrom

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndDate", arParams)
                ' Assumes the procedure returns at least one table; the rows are not turned into
                ' EstimationQuote objects.
                Return ds.Tables(0)
            Catch e As Exception
                Throw e
            End Try
        End Function

        ''' <summary>
        ''' Returns the first table from EstimationQuote_SearchByUserAndSearchTerm for one user and
        ''' a free-text term. An empty term is sent as NULL. SearchTerm must not be Nothing, because
        ''' its Length is read directly.
        ''' </summary>
        Public Shared Function EstimationQuote_SearchByUserAndSearchTerm(ByVal userID As Integer, ByVal SearchTerm As String) As DataTable
            Dim arParams(1) As SqlClient.SqlParameter
            arParams(0) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = userID

            arParams(1) = New SqlParameter("@SearchTerm  ", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            ' For example, "" goes as NULL, while "abc" goes as "abc"; a VarChar with no size is
            ' sized from the value.
            If SearchTerm.Length > 0 Then
                arParams(1).Value = SearchTerm
            Else
                arParams(1).Value = DBNull.Value
            End If

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndSearchTerm", arParams)
                ' Only the first result table is returned, as a raw DataTable.
                Return ds.Tables(0)
            Catch e As Exception
                Throw e
            End Try
        End Function

    End Class


End Namespace
