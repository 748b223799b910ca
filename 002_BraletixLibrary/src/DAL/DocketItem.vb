' Maps one DocketItem database row to an object and back. An instance is filled either from the
' long constructor's arguments or from a DataRow, and is then read and changed through plain
' properties. The shared methods do the database work through SqlHelper: SelectDocketItem,
' UpdateDocketItem, DeleteDocketItem and InsertDocketItem call the DocketItem_ stored procedures,
' and updateCostCode runs an inline UPDATE. UpdateVer carries the row's 8-byte version between
' these calls: it is read from the row, passed in on update and delete, and handed back by insert.
' Select and Delete log and swallow exceptions, while Update, Insert and updateCostCode let them
' reach the caller.
Option Explicit On
Option Strict On

Imports Braletix.Library.Errors
Imports Braletix.Library.Network
Imports Braletix.Library.Utils
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

    ''' <summary>
    ''' Holds one docket item's column values in private fields behind read/write properties. The
    ''' shared methods take their values as arguments and never read an instance's fields; only
    ''' SelectDocketItem creates an instance.
    ''' </summary>
    Public Class DocketItem

#Region "  Properties  "

        Private m_DocketItemID As Integer = 0
        Private m_DocketID As Integer = 0
        ''' <summary>
        ''' Nothing for a DateTime is DateTime.MinValue, so an item built with the empty constructor
        ''' carries that date until it is set.
        ''' </summary>
        Private m_ItemDate As DateTime = Nothing
        Private m_Description As String = ""
        Private m_Unit As Double = 0
        Private m_Price As Double = 0
        Private m_AccountID As [String] = ""
        Private m_IsDuration As Boolean = False
        Private m_UpdatedBy As Integer = 0
        Private m_LastUpdated As DateTime = Nothing
        ''' <summary>
        ''' Row version bytes from the UpdateVer column. Update and Delete pass such a value back as
        ''' a Timestamp parameter, and Insert returns the new value through its ByRef argument.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing
        Private m_DisplayOrder As Integer = 0
        Private m_BookingMaterialID As Integer = 0
        Private m_ID As Integer = 0
        Private m_IDType As Integer = 0
        ''' <summary>
        ''' Zero means no unit. The DataRow constructor leaves 0 when the column is null, and Update
        ''' and Insert send any value of 0 or less as NULL.
        ''' </summary>
        Private m_UOM As Integer = 0
        'Decimal Value in Database Field-"PayRate" 
        Private m_Payrate As Decimal = 0
        ''' <summary>
        ''' Same convention as m_UOM: null in the row reads as 0, and 0 or less is written back as
        ''' NULL.
        ''' </summary>
        Private m_CostcodeId As Long = 0
        Private m_isExt As Boolean = False
        ''' <summary>
        ''' Stays empty when the source table has no QuickBookClass column or the value is null.
        ''' </summary>
        Private m_QuickBookClass As String = ""
        Private m_isAddedManually As Boolean = False

#End Region

#Region "  Methods.New  "

        ''' <summary>
        ''' Leaves every field at its declared default, for callers that fill the item through its
        ''' properties.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies each argument into its field unchanged, with no checks; the OUM argument goes
        ''' into m_UOM.
        ''' </summary>
        Public Sub New(ByVal DocketItemID As Integer, ByVal DocketID As Integer, ByVal ItemDate As DateTime, ByVal Description As [String], ByVal Unit As Double, ByVal Price As Double, ByVal AccountID As [String], ByVal IsDuration As Boolean, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer() As Byte, ByVal DisplayOrder As Integer, ByVal BookingMaterialID As Integer, ByVal ID As Integer, ByVal IDType As Integer, OUM As Integer, PayRate As Decimal, CostCodeId As Long, ByVal isExt As Boolean, ByVal QuickBookClass As String, ByVal isAddedManually As Boolean)

            m_DocketItemID = DocketItemID
            m_DocketID = DocketID
            m_ItemDate = ItemDate
            m_Description = Description
            m_Unit = Unit
            m_Price = Price
            m_AccountID = AccountID
            m_IsDuration = IsDuration
            m_UpdatedBy = UpdatedBy
            m_LastUpdated = LastUpdated
            m_UpdateVer = UpdateVer
            m_DisplayOrder = DisplayOrder
            m_BookingMaterialID = BookingMaterialID
            m_ID = ID
            m_IDType = IDType
            m_UOM = OUM
            m_Payrate = PayRate
            m_CostcodeId = CostCodeId
            m_isExt = isExt
            m_QuickBookClass = QuickBookClass
            m_isAddedManually = isAddedManually

        End Sub

        ''' <summary>
        ''' Builds the item from a row such as the one SelectDocketItem reads. Columns read with a
        ''' bare CType must be present and non-null, or the cast throws. IsDuration, DisplayOrder,
        ''' ID, IDType, UOM, PayRate, CostCodeID, isExt and isAddedManually fall back to their
        ''' defaults on DBNull. Only QuickBookClass may be missing from the table; indexing any
        ''' other absent column throws.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)

            m_DocketItemID = CType(Data("DocketItemID"), Integer)
            m_DocketID = CType(Data("DocketID"), Integer)
            m_ItemDate = CType(Data("ItemDate"), DateTime)
            m_Description = CType(Data("Description"), [String])
            m_Unit = CType(Data("Unit"), Double)
            m_Price = CType(Data("Price"), Double)
            m_AccountID = CType(Data("AccountID"), [String])

            If Data("IsDuration") IsNot DBNull.Value Then m_IsDuration = CType(Data("IsDuration"), Boolean)

            m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
            m_LastUpdated = CType(Data("LastUpdated"), DateTime)
            m_UpdateVer = CType(Data("UpdateVer"), Byte())

            If Data("DisplayOrder") IsNot DBNull.Value Then m_DisplayOrder = CType(Data("DisplayOrder"), Integer)

            m_BookingMaterialID = CType(Data("BookingMaterialID"), Integer)

            If Data("ID") IsNot DBNull.Value Then m_ID = CType(Data("ID"), Integer)
            If Data("IDType") IsNot DBNull.Value Then m_IDType = CType(Data("IDType"), Integer)
            ' Reset to 0 before the null check, so a null UOM reads as 0. Update and Insert turn
            ' that 0 back into NULL, so the value round-trips.
            m_UOM = 0
            If Data("UOM") IsNot DBNull.Value Then m_UOM = CType(Data("UOM"), Integer)

            m_Payrate = 0
            If Data("PayRate") IsNot DBNull.Value Then m_Payrate = CType(Data("PayRate"), Decimal)

            m_CostcodeId = 0
            ' DBNull.Value.Equals has the same effect as the IsNot checks above: a null CostCodeID
            ' leaves 0, which Update and Insert later write as NULL.
            If Not DBNull.Value.Equals(Data("CostCodeID")) Then m_CostcodeId = CType(Data("CostCodeID"), Long)

            m_isExt = False
            If Not DBNull.Value.Equals(Data("isExt")) Then m_isExt = CType(Data("isExt"), Boolean)

            m_QuickBookClass = ""
            ' Columns.Contains is checked first, so rows from a query without this column still
            ' load.
            If Data.Table.Columns.Contains("QuickBookClass") Then
                If Not DBNull.Value.Equals(Data("QuickBookClass")) Then
                    ' ToString accepts whatever type the column holds, unlike the CType casts used
                    ' elsewhere.
                    m_QuickBookClass = Data("QuickBookClass").ToString()
                End If
            End If

            m_isAddedManually = False
            If Not DBNull.Value.Equals(Data("isAddedManually")) Then m_isAddedManually = CType(Data("isAddedManually"), Boolean)

        End Sub

#End Region

#Region "  Methods.Select  "

        ''' <summary>
        ''' Runs DocketItem_Select for one id and builds an item from the first row of the first
        ''' table. It returns Nothing when no dataset, no table or no row comes back. It also
        ''' returns Nothing when any exception is raised, including a cast failure inside the
        ''' DataRow constructor, after logging it through LogError.Write. A missing row and a failed
        ''' query therefore both return Nothing.
        ''' </summary>
        Public Shared Function SelectDocketItem(ByVal DocketItemID As Integer) As DocketItem

            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@DocketItemID", System.Data.SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = DocketItemID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "DocketItem_Select", parameters)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New DocketItem(ds.Tables(0).Rows(0))

            Catch ex As Exception
                LogError.Write(ex)
            End Try

            ' Reached only after the Catch block has logged an exception.
            Return Nothing

        End Function

#End Region

#Region "  Methods.Update  "

        ''' <summary>
        ''' Sets or clears one item's cost code with an inline UPDATE instead of a stored procedure.
        ''' A CostCodeId above 0 is stored as is, and 0 or less is sent as NULL: for example 57
        ''' stores 57, while 0 or -1 clears the code. The UpdateVer value is not involved, and
        ''' exceptions are not caught here.
        ''' </summary>
        Public Shared Sub updateCostCode(ByVal DocketItemID As Integer, ByVal CostCodeId As Long)
            Dim parameters(1) As SqlParameter
            ' BigInt is used although DocketItemID is an Integer; the value widens to Long without
            ' loss.
            parameters(0) = New SqlParameter("@DocketItemID", System.Data.SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = DocketItemID

            parameters(1) = New SqlParameter("@CostCodeId", System.Data.SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            If CostCodeId > 0 Then parameters(1).Value = CostCodeId Else parameters(1).Value = DBNull.Value

            ' ExecuteScalar's return value is ignored; only the UPDATE's side effect matters.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Update DocketItem set CostCodeId=@CostCodeId where DocketItemID=@DocketItemID", parameters)
        End Sub

        ''' <summary>
        ''' Sends every field to DocketItem_Update, including the caller's UpdateVer as a Timestamp
        ''' parameter. The same field conventions apply as in the DataRow constructor: UOM and
        ''' CostCodeId of 0 or less become NULL. Nothing is caught, so a database error reaches the
        ''' caller.
        ''' </summary>
        Public Shared Sub UpdateDocketItem(ByVal DocketItemID As Integer, ByVal DocketID As Integer, ByVal ItemDate As DateTime, ByVal Description As [String], ByVal Unit As Double, ByVal Price As Double, ByVal AccountID As [String], ByVal IsDuration As Boolean, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer() As Byte, ByVal DisplayOrder As Integer, ByVal BookingMaterialID As Integer, ByVal ID As Integer, ByVal IDType As Integer, ByVal UOM As Integer, ByVal Payrate As Decimal, CostCodeId As Long, isExt As Boolean, ByVal QuickBookClass As String, ByVal isAddedManually As Boolean)

            ' Dim parameters(20) gives 21 slots, indexes 0 to 20. Adding a parameter means raising
            ' this bound too, or the new index throws IndexOutOfRangeException.
            Dim parameters(20) As SqlParameter    'Changed to allow new DB field "PayRate"
            parameters(0) = New SqlParameter("@DocketItemID", System.Data.SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = DocketItemID
            parameters(1) = New SqlParameter("@DocketID", System.Data.SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = DocketID
            parameters(2) = New SqlParameter("@ItemDate", System.Data.SqlDbType.DateTime, 8)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = ItemDate
            parameters(3) = New SqlParameter("@Description", System.Data.SqlDbType.NVarChar, 255)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = Description
            parameters(4) = New SqlParameter("@Unit", System.Data.SqlDbType.Float, 8)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = Unit
            parameters(5) = New SqlParameter("@Price", System.Data.SqlDbType.Money, 8)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = Price
            parameters(6) = New SqlParameter("@AccountID", System.Data.SqlDbType.NVarChar, 50)
            parameters(6).Direction = ParameterDirection.Input
            parameters(6).Value = AccountID
            parameters(7) = New SqlParameter("@IsDuration", System.Data.SqlDbType.Bit, 1)
            parameters(7).Direction = ParameterDirection.Input
            parameters(7).Value = IsDuration
            parameters(8) = New SqlParameter("@UpdatedBy", System.Data.SqlDbType.Int, 4)
            parameters(8).Direction = ParameterDirection.Input
            parameters(8).Value = UpdatedBy
            parameters(9) = New SqlParameter("@LastUpdated", System.Data.SqlDbType.DateTime, 8)
            parameters(9).Direction = ParameterDirection.Input
            parameters(9).Value = LastUpdated
            ' Timestamp is SQL Server's 8-byte rowversion type, matching the bytes held in
            ' UpdateVer.
            parameters(10) = New SqlParameter("@UpdateVer", System.Data.SqlDbType.Timestamp, 8)
            parameters(10).Direction = ParameterDirection.Input
            parameters(10).Value = UpdateVer
            parameters(11) = New SqlParameter("@DisplayOrder", System.Data.SqlDbType.Int, 4)
            parameters(11).Direction = ParameterDirection.Input
            parameters(11).Value = DisplayOrder
            parameters(12) = New SqlParameter("@BookingMaterialID", System.Data.SqlDbType.Int, 4)
            parameters(12).Direction = ParameterDirection.Input
            parameters(12).Value = BookingMaterialID
            parameters(13) = New SqlParameter("@ID", System.Data.SqlDbType.Int, 4)
            parameters(13).Direction = ParameterDirection.Input
            parameters(13).Value = ID
            parameters(14) = New SqlParameter("@IDType", System.Data.SqlDbType.Int, 4)
            parameters(14).Direction = ParameterDirection.Input
            parameters(14).Value = IDType

            parameters(15) = New SqlParameter("@UOM", System.Data.SqlDbType.Int, 4)
            parameters(15).Direction = ParameterDirection.Input
            ' A UOM of 0 or less goes as NULL, mirroring the DataRow constructor, which reads NULL
            ' back as 0.
            If UOM <= 0 Then
                parameters(15).Value = DBNull.Value
            Else
                parameters(15).Value = UOM
            End If

            ' No precision or scale is set on this Decimal parameter, so SqlClient takes them from
            ' the value.
            parameters(16) = New SqlParameter("@PayRate", System.Data.SqlDbType.Decimal)
            parameters(16).Direction = ParameterDirection.Input
            parameters(16).Value = Payrate ' changes to allow new DB field "PayRate"

            parameters(17) = New SqlParameter("@CostCodeId", System.Data.SqlDbType.BigInt)
            parameters(17).Direction = ParameterDirection.Input
            ' A CostCodeId of 0 or less is stored as NULL, the same rule used by updateCostCode
            ' and InsertDocketItem.
            If CostCodeId > 0 Then parameters(17).Value = CostCodeId Else parameters(17).Value = DBNull.Value

            parameters(18) = New SqlParameter("@isExt", System.Data.SqlDbType.Bit)
            parameters(18).Direction = ParameterDirection.Input
            parameters(18).Value = isExt

            ' No size is given for this VarChar parameter, so SqlClient sizes it from the string
            ' passed.
            parameters(19) = New SqlParameter("@QuickBookClass", System.Data.SqlDbType.VarChar)
            parameters(19).Direction = ParameterDirection.Input
            parameters(19).Value = QuickBookClass

            parameters(20) = New SqlParameter("@isAddedManually", System.Data.SqlDbType.Bit)
            parameters(20).Direction = ParameterDirection.Input
            parameters(20).Value = isAddedManually

            ' The scalar result is discarded; the procedure is called only for its effect on the
            ' row.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DocketItem_Update", parameters)
        End Sub

#End Region

#Region "  Methods.Delete  "

        ''' <summary>
        ''' Calls DocketItem_Delete with the id and row version. It returns 0 when the call
        ''' completes and -1 after logging any exception. A 0 means only that no error was raised;
        ''' whether a row matched and was deleted is not reported.
        ''' </summary>
        Public Shared Function DeleteDocketItem(ByVal DocketItemID As Integer, ByVal UpdateVer() As Byte) As Integer
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@DocketItemID", System.Data.SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = DocketItemID
            parameters(1) = New SqlParameter("@UpdateVer", System.Data.SqlDbType.Timestamp, 8)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DocketItem_Delete", parameters)
                Return 0
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return -1
        End Function

#End Region

#Region "  Methods.Insert  "

        ''' <summary>
        ''' Inserts a new item through DocketItem_Insert and hands the new row's id and row version
        ''' back through the ByRef DocketItemID and UpdateVer arguments. Slot order differs from
        ''' UpdateDocketItem: here DocketID is slot 0, UpdateVer slot 9 and DocketItemID slot 14.
        ''' The two reads after the call depend on those indexes, so reordering the slots must keep
        ''' them in step.
        ''' </summary>
        Public Shared Sub InsertDocketItem(ByVal DocketID As Integer, ByVal ItemDate As DateTime, ByVal Description As [String], ByVal Unit As Double, ByVal Price As Double, ByVal AccountID As [String], ByVal IsDuration As Boolean, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByRef UpdateVer() As Byte, ByVal DisplayOrder As Integer, ByVal BookingMaterialID As Integer, ByVal ID As Integer, ByVal IDType As Integer, ByRef DocketItemID As Integer, ByVal UOM As Integer, ByVal PayRate As Decimal, CostCodeId As Long, ByVal isExt As Boolean, ByVal QuickBookClass As String, ByVal isAddedManually As Boolean)

            ' Indexes 0 to 20 give 21 parameters; the bound must grow with any new one.
            Dim parameters(20) As SqlParameter  'Changed the length of array to add field PayRate
            parameters(0) = New SqlParameter("@DocketID", System.Data.SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = DocketID
            parameters(1) = New SqlParameter("@ItemDate", System.Data.SqlDbType.DateTime, 8)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = ItemDate
            parameters(2) = New SqlParameter("@Description", System.Data.SqlDbType.NVarChar, 255)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = Description
            parameters(3) = New SqlParameter("@Unit", System.Data.SqlDbType.Float, 8)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = Unit
            parameters(4) = New SqlParameter("@Price", System.Data.SqlDbType.Money, 8)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = Price
            parameters(5) = New SqlParameter("@AccountID", System.Data.SqlDbType.NVarChar, 50)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = AccountID
            parameters(6) = New SqlParameter("@IsDuration", System.Data.SqlDbType.Bit, 1)
            parameters(6).Direction = ParameterDirection.Input
            parameters(6).Value = IsDuration
            parameters(7) = New SqlParameter("@UpdatedBy", System.Data.SqlDbType.Int, 4)
            parameters(7).Direction = ParameterDirection.Input
            parameters(7).Value = UpdatedBy
            parameters(8) = New SqlParameter("@LastUpdated", System.Data.SqlDbType.DateTime, 8)
            parameters(8).Direction = ParameterDirection.Input
            parameters(8).Value = LastUpdated
            parameters(9) = New SqlParameter("@UpdateVer", System.Data.SqlDbType.Timestamp, 8)
            ' InputOutput lets the procedure return the new row's version, which is read back
            ' after the call.
            parameters(9).Direction = ParameterDirection.InputOutput
            parameters(9).Value = UpdateVer
            parameters(10) = New SqlParameter("@DisplayOrder", System.Data.SqlDbType.Int, 4)
            parameters(10).Direction = ParameterDirection.Input
            parameters(10).Value = DisplayOrder
            parameters(11) = New SqlParameter("@BookingMaterialID", System.Data.SqlDbType.Int, 4)
            parameters(11).Direction = ParameterDirection.Input
            parameters(11).Value = BookingMaterialID
            parameters(12) = New SqlParameter("@ID", System.Data.SqlDbType.Int, 4)
            parameters(12).Direction = ParameterDirection.Input
            parameters(12).Value = ID
            parameters(13) = New SqlParameter("@IDType", System.Data.SqlDbType.Int, 4)
            parameters(13).Direction = ParameterDirection.Input
            parameters(13).Value = IDType

            parameters(14) = New SqlParameter("@DocketItemID", System.Data.SqlDbType.Int, 4)
            ' InputOutput sends the caller's value and receives the id the procedure writes, which
            ' is copied back to DocketItemID after the call.
            parameters(14).Direction = ParameterDirection.InputOutput
            parameters(14).Value = DocketItemID

            parameters(15) = New SqlParameter("@UOM", System.Data.SqlDbType.Int, 4)
            parameters(15).Direction = ParameterDirection.Input
            ' A UOM of 0 or less is sent as NULL, the same rule as in UpdateDocketItem.
            If UOM <= 0 Then
                parameters(15).Value = DBNull.Value
            Else
                parameters(15).Value = UOM
            End If

            parameters(16) = New SqlParameter("@PayRate", System.Data.SqlDbType.Decimal)
            parameters(16).Direction = ParameterDirection.Input
            parameters(16).Value = PayRate

            parameters(17) = New SqlParameter("@CostCodeId", System.Data.SqlDbType.BigInt)
            parameters(17).Direction = ParameterDirection.Input
            ' For example, a CostCodeId of 0 inserts the item with no cost code, and a later read
            ' gives 0 again.
            If CostCodeId > 0 Then parameters(17).Value = CostCodeId Else parameters(17).Value = DBNull.Value

            parameters(18) = New SqlParameter("@isExt", System.Data.SqlDbType.Bit)
            parameters(18).Direction = ParameterDirection.Input
            parameters(18).Value = isExt

            parameters(19) = New SqlParameter("@QuickBookClass", System.Data.SqlDbType.VarChar)
            parameters(19).Direction = ParameterDirection.Input
            parameters(19).Value = QuickBookClass

            parameters(20) = New SqlParameter("@isAddedManually", System.Data.SqlDbType.Bit)
            parameters(20).Direction = ParameterDirection.Input
            parameters(20).Value = isAddedManually

            ' Nothing is caught here, so a failed insert leaves both ByRef arguments unchanged and
            ' raises to the caller.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "DocketItem_Insert", parameters)
            ' These reads come only after the call returns. If the procedure leaves either output
            ' as DBNull, the CType cast throws InvalidCastException.
            UpdateVer = CType(parameters(9).Value, Byte())
            DocketItemID = CType(parameters(14).Value, Integer)
        End Sub

#End Region

#Region " Methods.Properties "

        Public Property isExt() As Boolean
            Get
                Return m_isExt
            End Get
            Set(value As Boolean)
                m_isExt = value
            End Set
        End Property

        Public Property QuickBookClass() As String
            Get
                Return m_QuickBookClass
            End Get
            Set(ByVal value As String)
                m_QuickBookClass = value
            End Set
        End Property

        '  This change is to add new DB field PayRate..
        Public Property PayRate() As Decimal
            Get
                Return m_Payrate
            End Get
            Set(ByVal value As Decimal)
                m_Payrate = value
            End Set
        End Property

        Public Property DocketItemID() As Integer
            Get
                Return m_DocketItemID
            End Get
            Set(ByVal Value As Integer)
                m_DocketItemID = Value
            End Set
        End Property

        ''' <summary>
        ''' A value of 0 or less is written as NULL by UpdateDocketItem, InsertDocketItem and
        ''' updateCostCode.
        ''' </summary>
        Public Property CostCodeId() As Long
            Get
                Return m_CostcodeId
            End Get
            Set(ByVal Value As Long)
                m_CostcodeId = Value
            End Set
        End Property

        ''' <summary>
        ''' 0 stands for no unit; any value of 0 or less is saved as NULL.
        ''' </summary>
        Public Property UOM As Integer
            Get
                Return m_UOM
            End Get
            Set(value As Integer)
                m_UOM = value
            End Set
        End Property

        Public Property DocketID() As Integer
            Get
                Return m_DocketID
            End Get
            Set(ByVal Value As Integer)
                m_DocketID = Value
            End Set
        End Property

        Public Property ItemDate() As DateTime
            Get
                Return m_ItemDate
            End Get
            Set(ByVal Value As DateTime)
                m_ItemDate = Value
            End Set
        End Property

        Public Property Description() As [String]
            Get
                Return m_Description
            End Get
            Set(ByVal Value As [String])
                m_Description = Value
            End Set
        End Property

        Public Property Unit() As Double
            Get
                Return m_Unit
            End Get
            Set(ByVal Value As Double)
                m_Unit = Value
            End Set
        End Property

        Public Property Price() As Double
            Get
                Return m_Price
            End Get
            Set(ByVal Value As Double)
                m_Price = Value
            End Set
        End Property

        Public Property AccountID() As [String]
            Get
                Return m_AccountID
            End Get
            Set(ByVal Value As [String])
                m_AccountID = Value
            End Set
        End Property

        Public Property IsDuration() As Boolean
            Get
                Return m_IsDuration
            End Get
            Set(ByVal Value As Boolean)
                m_IsDuration = Value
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

        Public Property LastUpdated() As DateTime
            Get
                Return m_LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                m_LastUpdated = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored array itself, so changing its bytes changes the version this item
        ''' would send to Update or Delete.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value() As Byte)
                m_UpdateVer = Value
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

        Public Property BookingMaterialID() As Integer
            Get
                Return m_BookingMaterialID
            End Get
            Set(ByVal Value As Integer)
                m_BookingMaterialID = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads as 0 when the row's ID column is null.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Integer)
                m_ID = Value
            End Set
        End Property

        Public Property IDType() As Integer
            Get
                Return m_IDType
            End Get
            Set(ByVal Value As Integer)
                m_IDType = Value
            End Set
        End Property

        ''' <summary>
        ''' A null isAddedManually column reads as False in the DataRow constructor.
        ''' </summary>
        Public Property isAddedManually() As Boolean
            Get
                Return m_isAddedManually
            End Get
            Set(value As Boolean)
                m_isAddedManually = value
            End Set
        End Property

#End Region

    End Class

End Namespace
