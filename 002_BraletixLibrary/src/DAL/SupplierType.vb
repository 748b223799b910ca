' Maps rows of the SupplierType table to objects and wraps the reads and writes on that table
' through SqlHelper. Select, insert, update and delete go through stored procedures; inline SQL
' handles the display flags, the display order and a booking lookup. The DataRow constructor is
' the single mapping point, fed by SelectAllAsListSupplierType and SelectSupplierType, and it
' tolerates missing optional columns. The write methods take plain values rather than an instance
' and carry the row version bytes alongside the key. Read methods catch, log and return Nothing or
' 0, while write methods let exceptions reach the caller.
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils

Namespace DAL

    ''' <summary>
    ''' Holds one supplier type row in memory. Its state is set only by the DataRow constructor or
    ''' the property setters, and nothing here saves an instance, so changes are persisted by
    ''' passing its values to the shared write methods.
    ''' </summary>
    Public Class SupplierType

#Region "Constructors"

#Region "Property Declarations"
        Private m_SupplierTypeID As Int32 = 0
        Private m_TypeName As String = ""
        Private m_AvailabilityEnabled As Boolean = False
        Private m_GeneratePurchase As Boolean = False
        Private m_DisplayOrder As Int32 = 0
        ''' <summary>
        ''' Assigning Nothing to a DateTime gives DateTime.MinValue, so an instance built with New()
        ''' reports that value until a row or a setter supplies one.
        ''' </summary>
        Private m_LastUpdated As DateTime = Nothing
        Private m_UpdatedBy As Int32 = 0
        ''' <summary>
        ''' Stays Nothing for an instance built with New(); after an insert, the fresh version comes
        ''' back through InsertSupplierType's ByRef argument, not through this field.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing
        Private m_isPPE As Boolean = False
        ''' <summary>
        ''' Zero means no owner: the insert and update methods send DBNull for any owner id that is
        ''' not above 0.
        ''' </summary>
        Private _OwnerId As Integer

        Public Property OwnerId As Integer
            Get
                Return _OwnerId
            End Get
            Set(value As Integer)
                _OwnerId = value
            End Set
        End Property

#End Region

        Public Sub New()
        End Sub

        ''' <summary>
        ''' SupplierTypeID, TypeName, DisplayOrder, LastUpdated, UpdatedBy and UpdateVer are cast
        ''' directly, so a missing column or a DBNull in any of them throws. The two flag columns
        ''' may be DBNull, in which case they keep their False default.
        ''' </summary>
        Public Sub New(Data As DataRow)
            m_SupplierTypeID = CType(Data("SupplierTypeID"), Int32)
            m_TypeName = CType(Data("TypeName"), String)
            If Not TypeOf Data("AvailabilityEnabled") Is DBNull Then
                m_AvailabilityEnabled = CType(Data("AvailabilityEnabled"), Boolean)
            End If
            If Not TypeOf Data("GeneratePurchase") Is DBNull Then
                m_GeneratePurchase = CType(Data("GeneratePurchase"), Boolean)
            End If
            m_DisplayOrder = CType(Data("DisplayOrder"), Int32)
            m_LastUpdated = CType(Data("LastUpdated"), DateTime)
            m_UpdatedBy = CType(Data("UpdatedBy"), Int32)
            m_UpdateVer = CType(Data("UpdateVer"), Byte())

            ' isPPE, SupOwnerId and OwnerName are optional. Columns.Contains lets the same
            ' constructor accept result sets that omit them; for example, a row without SupOwnerId
            ' leaves OwnerId at 0.
            m_isPPE = False
            If Data.Table.Columns.Contains("isPPE") Then
                If Not TypeOf Data("isPPE") Is DBNull Then
                    m_isPPE = Data("isPPE")
                End If
            End If

            _OwnerId = 0
            If Data.Table.Columns.Contains("SupOwnerId") Then
                If Not TypeOf Data("SupOwnerId") Is DBNull Then
                    _OwnerId = Data("SupOwnerId")
                End If
            End If

            ' Reset to an empty string so that OwnerName is never Nothing for an instance built
            ' from a row.
            _OwnerName = ""
            If Data.Table.Columns.Contains("OwnerName") Then
                If Not TypeOf Data("OwnerName") Is DBNull Then
                    _OwnerName = Data("OwnerName")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Has no setter and is filled only by the DataRow constructor, so an instance from New()
        ''' returns Nothing here.
        ''' </summary>
        Private _OwnerName As String

        Public ReadOnly Property OwnerName As String
            Get
                Return _OwnerName
            End Get
        End Property

#End Region

#Region "Shared Methods"

        ''' <summary>
        ''' Returns the raw DataSet from SupplierType_SelectAll. On any exception it logs and falls
        ''' through to Nothing, so callers must test for Nothing before reading Tables(0).
        ''' </summary>
        Public Shared Function SelectAllSupplierType() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierType_SelectAll", Nothing)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Every call first writes to the table, turning a NULL isShow into 0 on all rows. It then
        ''' returns all columns except rows named 'No Display', ordered by displayOrder. Both
        ''' statements share one Try, so a failed update also skips the select and yields Nothing.
        ''' </summary>
        Public Shared Function SelectAllSupplierType_ExcludeNoDisplay() As DataTable
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update  SupplierType set isShow=0 where isShow is null", Nothing)
                Dim strsql = "Select v.* from SupplierType v   "
                strsql &= " Where TypeName Not in ('No Display') "
                strsql &= " Order by displayOrder"
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, strsql, Nothing).Tables(0)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Walks Booking to SupplierMachine to Supplier to find the supplier's type for one
        ''' booking. The caller gets 0 for an unknown booking, a NULL type or an exception, and
        ''' cannot tell these cases apart.
        ''' </summary>
        Public Shared Function getBookingSupplierTypeId(BookingId As Long) As Long
            Dim sqlparams(0) As SqlParameter
            sqlparams(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = BookingId

            Try
                Dim strSql As String = ""
                strSql = "select v2.SupplierTypeID from Booking v Inner Join SupplierMachine v1 on v.SupplierMachineID = v1.SupplierMachineID "
                strSql &= " inner join Supplier v2 on v2.SupplierID = v1.SupplierID "
                strSql &= " WHERE v.BookingID = @BookingId "
                Dim data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, strSql, sqlparams)

                ' Only the first row is read. The inner joins drop bookings with no matching
                ' machine or supplier, which then fall through to 0.
                If data.Tables(0).Rows.Count > 0 Then
                    If Not DBNull.Value.Equals(data.Tables(0).Rows(0)("SupplierTypeId")) Then
                        Return CLng(data.Tables(0).Rows(0)("SupplierTypeId"))
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Each row goes through the DataRow constructor. If any single row fails to map, the whole
        ''' call logs and returns Nothing rather than a partial list; an empty table gives an empty
        ''' list.
        ''' </summary>
        Public Shared Function SelectAllAsListSupplierType() As List(Of SupplierType)
            Dim results As New List(Of SupplierType)
            Try
                Dim data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierType_SelectAll", Nothing)
                For Each dRow As DataRow In data.Tables(0).Rows
                    results.Add(New SupplierType(dRow))
                Next
                Return results
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing when there is no DataSet, no table, no row, or an exception; otherwise
        ''' it maps the first row only.
        ''' </summary>
        Public Shared Function SelectSupplierType(SupplierTypeID As Int32) As SupplierType
            Dim sqlparams(0) As SqlParameter
            sqlparams(0) = New SqlParameter("@SupplierTypeID", SqlDbType.Int)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = SupplierTypeID

            Try
                Dim data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierType_Select", sqlparams)
                If data Is Nothing Then
                    Return Nothing
                End If
                If data.Tables.Count < 1 Then
                    Return Nothing
                End If
                If data.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
                Return New SupplierType(data.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Rebuilds visibility in two phases. First it clears isShow on every row currently shown,
        ''' then it sets isShow to 1 for each dt row whose isShow is True. Example: dt rows A True,
        ''' B DBNull, C False leave only A shown. Each statement is a separate call, so an exception
        ''' partway leaves the earlier updates in place and propagates.
        ''' </summary>
        Public Shared Sub saveIsShow(dt As DataTable)
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "Update SupplierType set isShow = 0 where isShow=1", Nothing)
            ' One two-slot array is reused for every row. Both slots get new SqlParameter objects
            ' before each update, so no parameter from the previous row is passed again.
            Dim sqlparams(1) As SqlParameter
            For Each dr As DataRow In dt.Rows
                If Not DBNull.Value.Equals(dr("isShow")) Then
                    If CBool(dr("isShow")) = True Then
                        sqlparams(0) = New SqlParameter("@SupplierTypeID", SqlDbType.Int)
                        sqlparams(0).Direction = ParameterDirection.Input
                        sqlparams(0).Value = dr("SupplierTypeID")

                        sqlparams(1) = New SqlParameter("@isShow", SqlDbType.Bit)
                        sqlparams(1).Direction = ParameterDirection.Input
                        sqlparams(1).Value = True
                        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "Update SupplierType set isShow = @isShow where SupplierTypeID=@SupplierTypeID", sqlparams)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets the DisplayOrder of one row by id without touching any other row's order.
        ''' Reordering several rows therefore means one call per row.
        ''' </summary>
        Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
            Dim sqlparams(1) As SqlParameter
            sqlparams(0) = New SqlParameter("@SupplierTypeID", SqlDbType.BigInt)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = id

            sqlparams(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
            sqlparams(1).Direction = ParameterDirection.Input
            sqlparams(1).Value = displayOrder

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update SupplierType set DisplayOrder=@displayOrder where SupplierTypeID=@SupplierTypeID", sqlparams)
        End Sub

        ''' <summary>
        ''' Sends every column plus the version bytes, typically taken from an instance's UpdateVer,
        ''' to SupplierType_Update. The scalar result is discarded and nothing is written back to
        ''' the caller.
        ''' </summary>
        Public Shared Sub UpdateSupplierType(SupplierTypeID As Int32, TypeName As String, AvailabilityEnabled As Boolean, GeneratePurchase As Boolean, DisplayOrder As Int32, LastUpdated As DateTime, UpdatedBy As Int32, UpdateVer() As Byte, isPPE As Boolean, SupOwnerId As Integer)
            Dim sqlparams(9) As SqlParameter
            sqlparams(0) = New SqlParameter("@SupplierTypeID", SqlDbType.Int)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = SupplierTypeID
            sqlparams(1) = New SqlParameter("@TypeName", SqlDbType.NVarChar, 100)
            sqlparams(1).Direction = ParameterDirection.Input
            sqlparams(1).Value = TypeName
            sqlparams(2) = New SqlParameter("@AvailabilityEnabled", SqlDbType.Bit)
            sqlparams(2).Direction = ParameterDirection.Input
            sqlparams(2).Value = AvailabilityEnabled
            sqlparams(3) = New SqlParameter("@GeneratePurchase", SqlDbType.Bit)
            sqlparams(3).Direction = ParameterDirection.Input
            sqlparams(3).Value = GeneratePurchase
            sqlparams(4) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
            sqlparams(4).Direction = ParameterDirection.Input
            sqlparams(4).Value = DisplayOrder
            sqlparams(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
            sqlparams(5).Direction = ParameterDirection.Input
            sqlparams(5).Value = LastUpdated
            sqlparams(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            sqlparams(6).Direction = ParameterDirection.Input
            sqlparams(6).Value = UpdatedBy
            ' The size 8 matches SQL Server's eight-byte rowversion/timestamp value.
            sqlparams(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            sqlparams(7).Direction = ParameterDirection.Input
            sqlparams(7).Value = UpdateVer

            sqlparams(8) = New SqlParameter("@isPPE", SqlDbType.Bit)
            sqlparams(8).Direction = ParameterDirection.Input
            sqlparams(8).Value = isPPE
            sqlparams(9) = New SqlParameter("@SupOwnerId", SqlDbType.Int)
            sqlparams(9).Direction = ParameterDirection.Input
            ' A non-positive owner id is stored as NULL; for example, 0 clears the owner and 5
            ' sets it to 5.
            If SupOwnerId > 0 Then
                sqlparams(9).Value = SupOwnerId
            Else
                sqlparams(9).Value = DBNull.Value
            End If

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierType_Update", sqlparams)
        End Sub

        ''' <summary>
        ''' Passes the key together with the version bytes to SupplierType_Delete; the scalar result
        ''' is ignored and errors are not caught.
        ''' </summary>
        Public Shared Sub DeleteSupplierType(SupplierTypeID As Int32, UpdateVer() As Byte)
            Dim sqlparams(1) As SqlParameter
            sqlparams(0) = New SqlParameter("@SupplierTypeID", SqlDbType.Int)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = SupplierTypeID
            sqlparams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            sqlparams(1).Direction = ParameterDirection.Input
            sqlparams(1).Value = UpdateVer

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierType_Delete", sqlparams)
        End Sub

        ''' <summary>
        ''' UpdateVer and SupplierTypeID are ByRef and sent as InputOutput, so whatever the caller
        ''' passes goes in and the values SupplierType_Insert writes back replace them. Owner ids
        ''' follow the same non-positive-to-NULL rule as UpdateSupplierType.
        ''' </summary>
        Public Shared Sub InsertSupplierType(TypeName As String, AvailabilityEnabled As Boolean, GeneratePurchase As Boolean, DisplayOrder As Int32, LastUpdated As DateTime, UpdatedBy As Int32, ByRef UpdateVer() As Byte, ByRef SupplierTypeID As Int32, isPPE As Boolean, SupOwnerId As Integer)
            Dim sqlparams(9) As SqlParameter
            sqlparams(0) = New SqlParameter("@TypeName", SqlDbType.NVarChar, 100)
            sqlparams(0).Direction = ParameterDirection.Input
            sqlparams(0).Value = TypeName
            sqlparams(1) = New SqlParameter("@AvailabilityEnabled", SqlDbType.Bit)
            sqlparams(1).Direction = ParameterDirection.Input
            sqlparams(1).Value = AvailabilityEnabled
            sqlparams(2) = New SqlParameter("@GeneratePurchase", SqlDbType.Bit)
            sqlparams(2).Direction = ParameterDirection.Input
            sqlparams(2).Value = GeneratePurchase
            sqlparams(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
            sqlparams(3).Direction = ParameterDirection.Input
            sqlparams(3).Value = DisplayOrder
            sqlparams(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
            sqlparams(4).Direction = ParameterDirection.Input
            sqlparams(4).Value = LastUpdated
            sqlparams(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            sqlparams(5).Direction = ParameterDirection.Input
            sqlparams(5).Value = UpdatedBy
            sqlparams(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            sqlparams(6).Direction = ParameterDirection.InputOutput
            sqlparams(6).Value = UpdateVer
            sqlparams(7) = New SqlParameter("@SupplierTypeID", SqlDbType.Int)
            sqlparams(7).Direction = ParameterDirection.InputOutput
            sqlparams(7).Value = SupplierTypeID

            sqlparams(8) = New SqlParameter("@isPPE", SqlDbType.Bit)
            sqlparams(8).Direction = ParameterDirection.Input
            sqlparams(8).Value = isPPE
            sqlparams(9) = New SqlParameter("@SupOwnerId", SqlDbType.Int)
            sqlparams(9).Direction = ParameterDirection.Input
            If SupOwnerId > 0 Then
                sqlparams(9).Value = SupOwnerId
            Else
                sqlparams(9).Value = DBNull.Value
            End If

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierType_Insert", sqlparams)
            ' Read only after the command has run, because output values are filled once execution
            ' completes.
            UpdateVer = CType(sqlparams(6).Value, Byte())
            SupplierTypeID = CType(sqlparams(7).Value, Int32)
        End Sub

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' This and the following properties change only the in-memory copy; none of the setters
        ''' touch the database.
        ''' </summary>
        Public Property SupplierTypeID() As Int32
            Get
                Return m_SupplierTypeID
            End Get
            Set(ByVal Value As Int32)
                m_SupplierTypeID = Value
            End Set
        End Property

        Public Property isPPE() As Boolean
            Get
                Return m_isPPE
            End Get
            Set(ByVal Value As Boolean)
                m_isPPE = Value
            End Set
        End Property

        Public Property TypeName() As String
            Get
                Return m_TypeName
            End Get
            Set(ByVal Value As String)
                m_TypeName = Value
            End Set
        End Property

        Public Property AvailabilityEnabled() As Boolean
            Get
                Return m_AvailabilityEnabled
            End Get
            Set(ByVal Value As Boolean)
                m_AvailabilityEnabled = Value
            End Set
        End Property

        Public Property GeneratePurchase() As Boolean
            Get
                Return m_GeneratePurchase
            End Get
            Set(ByVal Value As Boolean)
                m_GeneratePurchase = Value
            End Set
        End Property

        Public Property DisplayOrder() As Int32
            Get
                Return m_DisplayOrder
            End Get
            Set(ByVal Value As Int32)
                m_DisplayOrder = Value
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

        Public Property UpdatedBy() As Int32
            Get
                Return m_UpdatedBy
            End Get
            Set(ByVal Value As Int32)
                m_UpdatedBy = Value
            End Set
        End Property

        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
