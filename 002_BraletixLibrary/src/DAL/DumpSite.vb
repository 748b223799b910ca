' Holds one dump-site record and the shared routines that read and write the DumpSite table
' through SqlHelper, using stored procedures for most calls and inline SQL for the category query
' and the display-order update. Reads return DataSet or DataTable results, or map rows into
' instances through the DataRow constructor, which turns DBNull columns into defaults. Writes take
' every column as a separate argument rather than an instance, and build typed SqlParameters for
' them. The UpdateVer row-version bytes go out with update and delete calls. Insert hands back the
' new ID and row version through ByRef arguments. Instances only hold values, and no shared method
' reads an instance's fields.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class DumpSite

        ''' <summary>
        ''' These initial values are what the parameterless constructor leaves in place, and what
        ''' the DataRow constructor keeps for nullable columns that it does not reset explicitly.
        ''' </summary>
        Private m_DumpSiteID As Integer = 0
        Private m_DumpSiteName As String = ""
        Private m_StreetAddress As String = ""
        Private m_UBDRef As String = ""
        Private m_DisplayOrder As Integer = 0
        ''' <summary>
        ''' Assigning Nothing gives DateTime.MinValue for this DateTime field, and 0 for the Integer
        ''' field below.
        ''' </summary>
        Private m_LastUpdated As DateTime = Nothing
        Private m_UpdatedBy As Integer = Nothing
        ''' <summary>
        ''' Row-version bytes taken from the row as read. UpdateDumpSite and DeleteDumpSite take
        ''' them back as their UpdateVer argument.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing
        Private m_Phone As String = ""
        Private m_Fax As String = ""
        Private m_Mobile As String = ""
        Private m_Email As String = ""
        Private m_AccountItemID As String = ""
        Private m_Notes As String = ""
        Private m_AddressID As Long = 0
        ''' <summary>
        ''' This defaults to True here, but the DataRow constructor sets it to False when the Active
        ''' column is DBNull, so the result depends on how the instance was built.
        ''' </summary>
        Private m_Active As Boolean = True
        Private m_OperatorNote As String = ""
        Private m_DumpSiteTags As String = ""
        Private m_DumpSiteCode As String = ""
        ''' <summary>
        ''' NONE is 0, the same value the DataRow constructor uses when CategoryID is DBNull.
        ''' </summary>
        Private m_CategoryID As enuDumpsiteCategory = enuDumpsiteCategory.NONE

        Sub New()
        End Sub

        ''' <summary>
        ''' Changes only displayOrder for the single row whose DumpSiteID equals id, using inline
        ''' SQL. Exceptions propagate to the caller. If no row matches, nothing changes and the
        ''' caller gets no signal, because the method returns nothing.
        ''' </summary>
        Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = id
            Params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = displayOrder
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update DumpSite set displayOrder=@displayOrder where DumpSiteID=@Id", Params)
        End Sub

        ''' <summary>
        ''' Copies each argument as given with no checks, so Nothing strings stay Nothing here. This
        ''' differs from the DataRow constructor, which leaves "" in place for null text columns.
        ''' </summary>
        Sub New(ByVal DumpSiteID As Integer, ByVal DumpSiteName As String, ByVal StreetAddress As String, ByVal UBDRef As String, ByVal DisplayOrder As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal Phone As String, ByVal Fax As String, ByVal Mobile As String, ByVal Email As String, ByVal AccountItemID As String, ByVal Notes As String, ByVal CategoryID As enuDumpsiteCategory, ByVal AddressID As Long, ByVal Active As Boolean, ByVal OperatorNote As String, ByVal DumpSiteTags As String, ByVal DumpSiteCode As String)
            Me.m_DumpSiteID = DumpSiteID
            Me.m_DumpSiteName = DumpSiteName
            Me.m_StreetAddress = StreetAddress
            Me.m_UBDRef = UBDRef
            Me.m_DisplayOrder = DisplayOrder
            Me.m_LastUpdated = LastUpdated
            Me.m_UpdatedBy = UpdatedBy
            Me.m_UpdateVer = UpdateVer
            Me.m_Phone = Phone
            Me.m_Fax = Fax
            Me.m_Mobile = Mobile
            Me.m_Email = Email
            Me.m_AccountItemID = AccountItemID
            Me.m_Notes = Notes
            Me.m_CategoryID = CategoryID
            Me.m_AddressID = AddressID
            Me.m_Active = Active
            Me.m_OperatorNote = OperatorNote
            Me.m_DumpSiteTags = DumpSiteTags
            Me.m_DumpSiteCode = DumpSiteCode
        End Sub
        ''' <summary>
        ''' DumpSiteID, DumpSiteName, LastUpdated, UpdatedBy and UpdateVer are read without a DBNull
        ''' check, so rows must carry values there. Every column named in this constructor must
        ''' exist in the row, or the DataRow indexer throws.
        ''' </summary>
        Sub New(ByVal Data As DataRow)
            Me.m_DumpSiteID = Data("DumpSiteID")
            Me.m_DumpSiteName = Data("DumpSiteName")
            ' Each optional text column is copied only when it is not DBNull. Otherwise the field
            ' keeps its initial "" or 0.
            If Not TypeOf (Data("StreetAddress")) Is DBNull Then
                Me.m_StreetAddress = Data("StreetAddress")
            End If
            If Not TypeOf (Data("UBDRef")) Is DBNull Then
                Me.m_UBDRef = Data("UBDRef")
            End If
            If Not TypeOf (Data("DisplayOrder")) Is DBNull Then
                Me.m_DisplayOrder = Data("DisplayOrder")
            End If
            Me.m_LastUpdated = Data("LastUpdated")
            Me.m_UpdatedBy = Data("UpdatedBy")
            Me.m_UpdateVer = Data("UpdateVer")
            If Not TypeOf (Data("Phone")) Is DBNull Then
                Me.m_Phone = Data("Phone")
            End If
            If Not TypeOf (Data("Fax")) Is DBNull Then
                Me.m_Fax = Data("Fax")
            End If
            If Not TypeOf (Data("Mobile")) Is DBNull Then
                Me.m_Mobile = Data("Mobile")
            End If
            If Not TypeOf (Data("Email")) Is DBNull Then
                Me.m_Email = Data("Email")
            End If
            If Not TypeOf (Data("AccountItemID")) Is DBNull Then
                Me.m_AccountItemID = Data("AccountItemID")
            End If
            ' Notes, CategoryID, AddressID and Active are reset explicitly on DBNull, so their
            ' value does not depend on the field initializers.
            If Not TypeOf (Data("Notes")) Is DBNull Then
                Me.m_Notes = Data("Notes")
            Else
                Me.m_Notes = ""
            End If
            If Not TypeOf (Data("CategoryID")) Is DBNull Then
                ' CType accepts any numeric value, not just the named members. A stored 7 becomes
                ' enuDumpsiteCategory 7, which matches none of Commercial through Quarry, and NONE
                ' still means 0 only.
                Me.m_CategoryID = CType(Data("CategoryID"), enuDumpsiteCategory)
            Else
                Me.m_CategoryID = enuDumpsiteCategory.NONE
            End If
            If Not TypeOf (Data("AddressID")) Is DBNull Then
                ' An AddressID of 0 stands in for a null column. Insert and update do the reverse
                ' and send DBNull for any AddressID of 0 or below, so a null address round-trips
                ' as 0.
                Me.m_AddressID = Data("AddressID")
            Else
                Me.m_AddressID = 0
            End If
            If Not TypeOf (Data("Active")) Is DBNull Then
                Me.m_Active = Data("Active")
            Else
                ' Active is read straight into a Boolean, so the column must hold a bit-compatible
                ' value.
                Me.m_Active = False 'default to inactive if db field is not set
            End If
            ' These three fields are cleared first and then overwritten only when the column has a
            ' value, so an instance reused for a new row never keeps an old note.
            Me.m_OperatorNote = ""
            If Not TypeOf (Data("OperatorNote")) Is DBNull Then
                Me.m_OperatorNote = CStr(Data("OperatorNote"))
            End If
            Me.m_DumpSiteTags = ""
            If Not TypeOf (Data("DumpSiteTags")) Is DBNull Then
                Me.m_DumpSiteTags = CStr(Data("DumpSiteTags"))
            End If
            Me.m_DumpSiteCode = ""
            If Not TypeOf (Data("DumpSiteCode")) Is DBNull Then
                Me.m_DumpSiteCode = CStr(Data("DumpSiteCode"))
            End If
        End Sub

        ''' <summary>
        ''' filterMode defaults to 1 and is passed unchanged to DumpSite_SelectAll, which decides
        ''' how each value filters rows. Exceptions are caught and thrown again, so the caller sees
        ''' every failure.
        ''' </summary>
        Public Shared Function SelectAllDumpSite(Optional filterMode As Integer = 1) As DataSet
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@filterMode", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = filterMode
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_SelectAll", Params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Takes CategoryID as a plain Integer, so callers holding the enum pass its numeric value,
        ''' for example 4 for Quarry. Results come from inline SQL, contain every column of
        ''' DumpSite, and are sorted by DumpSiteName ascending.
        ''' </summary>
        Public Shared Function SelectAllDumpSiteByCategory(ByVal CategoryID As Integer) As DataSet
            Try
                Dim Params(0) As SqlParameter
                Params(0) = New SqlParameter("@CategoryID", SqlDbType.Int)
                Params(0).Direction = ParameterDirection.Input
                Params(0).Value = CategoryID
                ' Only the parameter value varies, so the category never becomes part of the SQL
                ' text.
                Dim sql As String = "SELECT * FROM	[dbo].[DumpSite] where CategoryID=@CategoryID	ORDER BY DumpSiteName ASC"
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, Params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Shared Function SelectAllAsListDumpSite() As System.Collections.Generic.List(Of DumpSite)
            Dim dumpSites As New List(Of DumpSite)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_SelectAll", Nothing)
                ' If any single row fails to map, for example with DBNull in DumpSiteName, the
                ' whole list is dropped.
                For Each row As DataRow In ds.Tables(0).Rows
                    dumpSites.Add(New DumpSite(row))
                Next
                Return dumpSites
            Catch
            End Try
            ' Any exception, from the query or from mapping a row, ends here, so callers get
            ' Nothing on failure but an empty list when the query returns no rows. They need to
            ' check for both.
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns an instance for the first row only. It returns Nothing when the result has no
        ''' table or no rows, and also when any exception occurs, so a missing ID and a database
        ''' failure look the same to the caller.
        ''' </summary>
        Public Shared Function SelectDumpSite(ByVal DumpSiteID As Integer) As DumpSite
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DumpSiteID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_Select", Params)
                ' The checks run in order and stop at the first true one, so Tables(0) is never
                ' indexed on a Nothing or empty DataSet.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return New DumpSite(ds.Tables(0).Rows(0))
                End If
            Catch
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' MaterialTypeIDs travels as one VarChar string. DumpSite_SelectAllByMaterialTypeIDs
        ''' interprets its format. Only the first result table is returned, and indexing it throws
        ''' if the procedure returns none. That exception is thrown again like any other.
        ''' </summary>
        Public Shared Function DumpSite_SelectAllByMaterialTypeIDs(ByVal MaterialTypeIDs As String) As DataTable
            Dim Params(0) As SqlParameter
            ' No size is given for this VarChar, so SqlParameter takes the length from the value
            ' it is assigned.
            Params(0) = New SqlParameter("@MaterialTypes", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MaterialTypeIDs

            Dim Data As DataTable
            Try
                Data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_SelectAllByMaterialTypeIDs", Params).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try
            Return Data
        End Function

        ''' <summary>
        ''' Sends every column, keyed by DumpSiteID, to DumpSite_Update and ignores the scalar it
        ''' returns. The result is 0 when the call completes and -1 on any exception, with the
        ''' exception itself discarded.
        ''' </summary>
        Public Shared Function UpdateDumpSite(ByVal DumpSiteID As Integer, ByVal DumpSiteName As String, ByVal StreetAddress As String, ByVal UBDRef As String, ByVal DisplayOrder As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal Phone As String, ByVal Fax As String, ByVal Mobile As String, ByVal Email As String, ByVal AccountItemID As String, ByVal Notes As String, ByVal CategoryID As enuDumpsiteCategory, ByVal AddressID As Long, ByVal Active As Boolean, ByVal OperatorNote As String, ByVal Labels As String, ByVal DumpSiteCode As String) As Integer
            Dim Params(19) As SqlParameter
            Params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DumpSiteID
            Params(1) = New SqlParameter("@DumpSiteName", SqlDbType.NVarChar, 100)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = DumpSiteName
            Params(2) = New SqlParameter("@StreetAddress", SqlDbType.NVarChar, 255)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = StreetAddress
            Params(3) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = UBDRef
            Params(4) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 4)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = DisplayOrder
            Params(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = LastUpdated
            Params(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Params(6).Direction = ParameterDirection.Input
            Params(6).Value = UpdatedBy
            ' UpdateVer goes in as a Timestamp input holding the bytes the caller read earlier,
            ' normally an instance's UpdateVer property.
            Params(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Params(7).Direction = ParameterDirection.Input
            Params(7).Value = UpdateVer
            Params(8) = New SqlParameter("@Phone", SqlDbType.NVarChar, 20)
            Params(8).Direction = ParameterDirection.Input
            Params(8).Value = Phone
            Params(9) = New SqlParameter("@Fax", SqlDbType.NVarChar, 20)
            Params(9).Direction = ParameterDirection.Input
            Params(9).Value = Fax
            Params(10) = New SqlParameter("@Mobile", SqlDbType.NVarChar, 20)
            Params(10).Direction = ParameterDirection.Input
            Params(10).Value = Mobile
            Params(11) = New SqlParameter("@Email", SqlDbType.NVarChar, 255)
            Params(11).Direction = ParameterDirection.Input
            Params(11).Value = Email
            Params(12) = New SqlParameter("@AccountItemID", SqlDbType.NVarChar, 20)
            Params(12).Direction = ParameterDirection.Input
            Params(12).Value = AccountItemID
            Params(13) = New SqlParameter("@Notes", SqlDbType.NVarChar)
            Params(13).Direction = ParameterDirection.Input
            Params(13).Value = Notes
            ' The enum is converted to its number and sent as SmallInt. The named members 0 to 4
            ' all fit that range.
            Params(14) = New SqlParameter("@CategoryID", SqlDbType.SmallInt)
            Params(14).Direction = ParameterDirection.Input
            Params(14).Value = CInt(CategoryID)
            Params(15) = New SqlParameter("@AddressID", SqlDbType.BigInt)
            Params(15).Direction = ParameterDirection.Input
            ' An AddressID of 0 or below is sent as DBNull. For example, AddressID = 0 stores
            ' NULL, which the DataRow constructor reads back as 0.
            If AddressID > 0 Then
                Params(15).Value = AddressID
            Else
                Params(15).Value = DBNull.Value
            End If
            Params(16) = New SqlParameter("@Active", SqlDbType.Bit)
            Params(16).Direction = ParameterDirection.Input
            Params(16).Value = Active
            Params(17) = New SqlParameter("@OperatorNote", SqlDbType.NVarChar)
            Params(17).Direction = ParameterDirection.Input
            Params(17).Value = OperatorNote
            ' The Labels argument is what fills @DumpSiteTags. The row constructor reads that same
            ' column into DumpSiteTags.
            Params(18) = New SqlParameter("@DumpSiteTags", SqlDbType.VarChar)
            Params(18).Direction = ParameterDirection.Input
            Params(18).Value = Labels
            Params(19) = New SqlParameter("@DumpSiteCode", SqlDbType.VarChar, 30)
            Params(19).Direction = ParameterDirection.Input
            Params(19).Value = DumpSiteCode

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_Update", Params)
                Return 0
            Catch
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Passes DumpSiteID with its row version to DumpSite_Delete. There is no Try block, so
        ''' failures reach the caller as exceptions. nRet is never assigned, so the method returns 0
        ''' whenever the call completes.
        ''' </summary>
        Public Shared Function DeleteDumpSite(ByVal DumpSiteID As Integer, ByVal UpdateVer() As Byte) As Integer
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DumpSiteID
            Params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = UpdateVer
            Dim nRet As Integer

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_Delete", Params)
            Return nRet
        End Function

        Public Shared Function InsertDumpSite(ByVal DumpSiteName As String, ByVal StreetAddress As String, ByVal UBDRef As String, ByVal DisplayOrder As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByVal Phone As String, ByVal Fax As String, ByVal Mobile As String, ByVal Email As String, ByVal AccountItemID As String, ByRef DumpSiteID As Integer, ByVal Notes As String, ByVal CategoryID As enuDumpsiteCategory, ByVal AddressID As Long, ByVal Active As Boolean, ByVal OperatorNote As String, ByVal Labels As String, ByVal DumpSiteCode As String) As Integer
            Dim Params(19) As SqlParameter
            Params(0) = New SqlParameter("@DumpSiteName", SqlDbType.NVarChar, 100)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DumpSiteName
            Params(1) = New SqlParameter("@StreetAddress", SqlDbType.NVarChar, 255)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = StreetAddress
            Params(2) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = UBDRef
            Params(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 4)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = DisplayOrder
            Params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = LastUpdated
            Params(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = UpdatedBy
            Params(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            ' InputOutput lets the procedure return a row version through the same parameter that
            ' carries the caller's starting bytes.
            Params(6).Direction = ParameterDirection.InputOutput
            Params(6).Value = UpdateVer
            Params(7) = New SqlParameter("@Phone", SqlDbType.NVarChar, 20)
            Params(7).Direction = ParameterDirection.Input
            Params(7).Value = Phone
            Params(8) = New SqlParameter("@Fax", SqlDbType.NVarChar, 20)
            Params(8).Direction = ParameterDirection.Input
            Params(8).Value = Fax
            Params(9) = New SqlParameter("@Mobile", SqlDbType.NVarChar, 20)
            Params(9).Direction = ParameterDirection.Input
            Params(9).Value = Mobile
            Params(10) = New SqlParameter("@Email", SqlDbType.NVarChar, 255)
            Params(10).Direction = ParameterDirection.Input
            Params(10).Value = Email
            Params(11) = New SqlParameter("@AccountItemID", SqlDbType.NVarChar, 20)
            Params(11).Direction = ParameterDirection.Input
            Params(11).Value = AccountItemID
            Params(12) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            ' The caller's DumpSiteID goes in as the initial value and is replaced by the
            ' procedure's output after the call.
            Params(12).Direction = ParameterDirection.InputOutput
            Params(12).Value = DumpSiteID
            Params(13) = New SqlParameter("@Notes", SqlDbType.NVarChar)
            Params(13).Direction = ParameterDirection.Input
            Params(13).Value = Notes
            Params(14) = New SqlParameter("@CategoryID", SqlDbType.SmallInt)
            Params(14).Direction = ParameterDirection.Input
            Params(14).Value = CInt(CategoryID)
            Params(15) = New SqlParameter("@AddressID", SqlDbType.BigInt)
            Params(15).Direction = ParameterDirection.Input
            ' The same rule as in UpdateDumpSite applies: an AddressID of 0 or below stores NULL.
            If AddressID > 0 Then
                Params(15).Value = AddressID
            Else
                Params(15).Value = DBNull.Value
            End If
            Params(16) = New SqlParameter("@Active", SqlDbType.Bit)
            Params(16).Direction = ParameterDirection.Input
            Params(16).Value = Active
            Params(17) = New SqlParameter("@OperatorNote", SqlDbType.NVarChar)
            Params(17).Direction = ParameterDirection.Input
            Params(17).Value = OperatorNote
            Params(18) = New SqlParameter("@DumpSiteTags", SqlDbType.VarChar)
            Params(18).Direction = ParameterDirection.Input
            Params(18).Value = Labels
            Params(19) = New SqlParameter("@DumpSiteCode", SqlDbType.VarChar, 30)
            Params(19).Direction = ParameterDirection.Input
            Params(19).Value = DumpSiteCode
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSite_Insert", Params)
                ' The write-back happens only after ExecuteScalar returns, so on an exception the
                ' caller's DumpSiteID and UpdateVer keep their input values and -1 is returned.
                UpdateVer = Params(6).Value
                DumpSiteID = Params(12).Value
                Return 0
            Catch
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' The code and tags properties come from the DumpSiteCode and DumpSiteTags columns, and
        ''' both are "" when those columns are DBNull.
        ''' </summary>
        Public Property DumpSiteCode() As String
            Get
                Return Me.m_DumpSiteCode
            End Get
            Set(value As String)
                Me.m_DumpSiteCode = value
            End Set
        End Property


        Public Property DumpSiteTags() As String
            Get
                Return Me.m_DumpSiteTags
            End Get
            Set(value As String)
                Me.m_DumpSiteTags = value
            End Set
        End Property


        Public Property OperatorNote() As String
            Get
                Return m_OperatorNote
            End Get
            Set(ByVal Value As String)
                m_OperatorNote = Value
            End Set
        End Property

        ''' <summary>
        ''' The value depends on how the instance was built: True from the parameterless
        ''' constructor, False from a row whose Active column is DBNull.
        ''' </summary>
        Public Property Active() As Boolean
            Get
                Return m_Active
            End Get
            Set(ByVal Value As Boolean)
                m_Active = Value
            End Set
        End Property

        ''' <summary>
        ''' 0 here means the row had no AddressID, and that value is sent to the database as NULL.
        ''' </summary>
        Public Property AddressID() As Long
            Get
                Return m_AddressID
            End Get
            Set(ByVal Value As Long)
                m_AddressID = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the raw numeric category, which may match no named member when the table stores
        ''' other numbers.
        ''' </summary>
        Public Property CategoryID() As enuDumpsiteCategory
            Get
                Return m_CategoryID
            End Get
            Set(ByVal Value As enuDumpsiteCategory)
                m_CategoryID = Value
            End Set
        End Property

        Public Property DumpSiteID() As Integer
            Get
                Return m_DumpSiteID
            End Get
            Set(ByVal Value As Integer)
                m_DumpSiteID = Value
            End Set
        End Property

        Public Property DumpSiteName() As String
            Get
                Return m_DumpSiteName
            End Get
            Set(ByVal Value As String)
                m_DumpSiteName = Value
            End Set
        End Property

        Public Property StreetAddress() As String
            Get
                Return m_StreetAddress
            End Get
            Set(ByVal Value As String)
                m_StreetAddress = Value
            End Set
        End Property

        Public Property UBDRef() As String
            Get
                Return m_UBDRef
            End Get
            Set(ByVal Value As String)
                m_UBDRef = Value
            End Set
        End Property

        Public Property DisplayOrder() As Integer
            Get
                Return m_DisplayOrder
            End Get
            Set(ByVal Value As Integer)
                m_DisplayOrder = Value
            End Set
        End Property

        ''' <summary>
        ''' DateTime.MinValue when built with the parameterless constructor.
        ''' </summary>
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

        ''' <summary>
        ''' Getter and setter hand over the same array reference, so changing its bytes changes this
        ''' instance's stored version as well.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value() As Byte)
                m_UpdateVer = Value
            End Set
        End Property

        Public Property Phone() As String
            Get
                Return m_Phone
            End Get
            Set(ByVal Value As String)
                m_Phone = Value
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return m_Fax
            End Get
            Set(ByVal Value As String)
                m_Fax = Value
            End Set
        End Property

        Public Property Mobile() As String
            Get
                Return m_Mobile
            End Get
            Set(ByVal Value As String)
                m_Mobile = Value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return m_Email
            End Get
            Set(ByVal Value As String)
                m_Email = Value
            End Set
        End Property

        Public Property AccountItemID() As String
            Get
                Return m_AccountItemID
            End Get
            Set(ByVal Value As String)
                m_AccountItemID = Value
            End Set
        End Property

        ''' <summary>
        ''' Notes is always "" rather than Nothing after the DataRow constructor, because DBNull is
        ''' replaced explicitly.
        ''' </summary>
        Public Property Notes() As String
            Get
                Return m_Notes
            End Get
            Set(ByVal Value As String)
                m_Notes = Value
            End Set
        End Property

        ''' <summary>
        ''' Member numbers are the values stored in the CategoryID column and sent as SmallInt. NONE
        ''' = 0 is both the field default and the DBNull fallback in the DataRow constructor.
        ''' </summary>
        Public Enum enuDumpsiteCategory
            Commercial = 1
            BuyBack = 2
            DumpSite = 3
            Quarry = 4
            NONE = 0
        End Enum

    End Class
End Namespace
