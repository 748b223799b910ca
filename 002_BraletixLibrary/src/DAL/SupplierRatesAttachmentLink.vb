' Reads and writes rows that link a supplier rate to an attachment with a cost, through the stored
' procedures SupplierRatesAttachmentLink_SelectAll, _Select, _Insert, _Update and _Delete run by
' SqlHelper. Each instance mirrors one row: the DataRow constructor maps a query row into fields,
' and the shared methods build typed SqlParameters and call one procedure each. Read methods
' return Nothing and write methods return -1 whenever any exception is raised; write methods
' return 0 when the call completed. Insert hands the new ID and UpdateVer back through its ByRef
' arguments, and those are the values that Update and Delete take.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class SupplierRatesAttachmentLink
        ''' <summary>
        ''' Until a constructor or setter fills them, the integers and Cost stay 0, both dates stay
        ''' DateTime.MinValue (Nothing on a value type gives its default) and UpdateVer stays
        ''' Nothing.
        ''' </summary>
        Private m_SupplierRatesAttachmentLinkID As Integer = 0
        Private m_SupplierRatesID As Integer = 0
        Private m_AttachmentID As Integer = 0
        Private m_Cost As Double = 0
        Private m_AddedBy As Integer = 0
        Private m_DateAdded As DateTime = Nothing
        Private m_UpdatedBy As Integer = 0
        Private m_LastUpdated As DateTime = Nothing
        Private m_UpdateVer As Byte() = Nothing

        ''' <summary>
        ''' Leaves every field at its default, so DateAdded and LastUpdated stay DateTime.MinValue,
        ''' which is below the smallest SQL datetime value; sending them unchanged to Insert or
        ''' Update makes the call fail and return -1.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal SupplierRatesAttachmentLinkID As Integer, ByVal SupplierRatesID As Integer, ByVal AttachmentID As Integer, ByVal Cost As Double, ByVal AddedBy As Integer, ByVal DateAdded As DateTime, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte())
            m_SupplierRatesAttachmentLinkID = SupplierRatesAttachmentLinkID
            m_SupplierRatesID = SupplierRatesID
            m_AttachmentID = AttachmentID
            m_Cost = Cost
            m_AddedBy = AddedBy
            m_DateAdded = DateAdded
            m_UpdatedBy = UpdatedBy
            m_LastUpdated = LastUpdated
            m_UpdateVer = UpdateVer
        End Sub

        ''' <summary>
        ''' Expects all nine columns by these names. A missing column raises ArgumentException, and
        ''' a DBNull in any column makes CInt, CDbl, CDate or DirectCast throw, so a row with nulls
        ''' cannot be loaded here.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_SupplierRatesAttachmentLinkID = CInt(Data("SupplierRatesAttachmentLinkID"))
            m_SupplierRatesID = CInt(Data("SupplierRatesID"))
            m_AttachmentID = CInt(Data("AttachmentID"))
            m_Cost = CDbl(Data("Cost"))
            m_AddedBy = CInt(Data("AddedBy"))
            m_DateAdded = CDate(Data("DateAdded"))
            m_UpdatedBy = CInt(Data("UpdatedBy"))
            m_LastUpdated = CDate(Data("LastUpdated"))
            m_UpdateVer = DirectCast(Data("UpdateVer"), Byte())
        End Sub

        ''' <summary>
        ''' Returns the raw DataSet from the select-all procedure, or Nothing if the call raises any
        ''' exception.
        ''' </summary>
        Public Shared Function SelectAllSupplierRatesAttachmentLink() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_SelectAll", Nothing)
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds one object per row of the first table. An empty table gives an empty list, but a
        ''' Nothing DataSet, a missing table or a single row that fails conversion throws, and the
        ''' whole call then returns Nothing rather than a partial list.
        ''' </summary>
        Public Shared Function SelectAllAsListSupplierRatesAttachmentLink() As List(Of SupplierRatesAttachmentLink)
            Dim Result As New List(Of SupplierRatesAttachmentLink)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_SelectAll", Nothing)
                For Each dr As DataRow In ds.Tables(0).Rows
                    Result.Add(New SupplierRatesAttachmentLink(dr))
                Next
                Return Result
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing when no DataSet, no table or no row comes back, or when the call or the
        ''' row conversion throws; if several rows come back, only the first is used.
        ''' </summary>
        Public Shared Function SelectSupplierRatesAttachmentLink(ByVal SupplierRatesAttachmentLinkID As Integer) As SupplierRatesAttachmentLink
            Dim ds As DataSet
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@SupplierRatesAttachmentLinkID", SqlDbType.Int, 4)
            Parameters(0).Direction = ParameterDirection.Input
            Parameters(0).Value = SupplierRatesAttachmentLinkID

            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_Select", Parameters)

                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New SupplierRatesAttachmentLink(ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' All nine values go in as input parameters, UpdateVer included as an 8-byte Timestamp,
        ''' and nothing is read back, so this object's fields are not refreshed by the call.
        ''' </summary>
        Public Shared Function UpdateSupplierRatesAttachmentLink(ByVal SupplierRatesAttachmentLinkID As Integer, ByVal SupplierRatesID As Integer, ByVal AttachmentID As Integer, ByVal Cost As Double, ByVal AddedBy As Integer, ByVal DateAdded As DateTime, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte()) As Integer
            Dim Parameters(8) As SqlParameter
            Parameters(0) = New SqlParameter("@SupplierRatesAttachmentLinkID", SqlDbType.Int, 4)
            Parameters(0).Direction = ParameterDirection.Input
            Parameters(0).Value = SupplierRatesAttachmentLinkID
            Parameters(1) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
            Parameters(1).Direction = ParameterDirection.Input
            Parameters(1).Value = SupplierRatesID
            Parameters(2) = New SqlParameter("@AttachmentID", SqlDbType.Int, 4)
            Parameters(2).Direction = ParameterDirection.Input
            Parameters(2).Value = AttachmentID
            ' Cost is a Double but is sent as SQL money, which holds four decimal places, so finer
            ' fractions are not kept.
            Parameters(3) = New SqlParameter("@Cost", SqlDbType.Money, 8)
            Parameters(3).Direction = ParameterDirection.Input
            Parameters(3).Value = Cost
            Parameters(4) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
            Parameters(4).Direction = ParameterDirection.Input
            Parameters(4).Value = AddedBy
            Parameters(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            Parameters(5).Direction = ParameterDirection.Input
            Parameters(5).Value = DateAdded
            Parameters(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Parameters(6).Direction = ParameterDirection.Input
            Parameters(6).Value = UpdatedBy
            Parameters(7) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Parameters(7).Direction = ParameterDirection.Input
            Parameters(7).Value = LastUpdated
            Parameters(8) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Parameters(8).Direction = ParameterDirection.Input
            Parameters(8).Value = UpdateVer

            Try
                ' The scalar result is discarded, so 0 only means that no exception was raised,
                ' not that a row was changed.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_Update", Parameters)
                Return 0
            Catch ex As Exception
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Sends only the ID and the UpdateVer bytes. Like the update, it discards the scalar and
        ''' returns 0 when no exception occurs and -1 otherwise.
        ''' </summary>
        Public Shared Function DeleteSupplierRatesAttachmentLink(ByVal SupplierRatesAttachmentLinkID As Integer, ByVal UpdateVer As Byte()) As Integer
            Dim Parameters(1) As SqlParameter
            Parameters(0) = New SqlParameter("@SupplierRatesAttachmentLinkID", SqlDbType.Int, 4)
            Parameters(0).Direction = ParameterDirection.Input
            Parameters(0).Value = SupplierRatesAttachmentLinkID
            Parameters(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Parameters(1).Direction = ParameterDirection.Input
            Parameters(1).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_Delete", Parameters)
                Return 0
            Catch ex As Exception
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' UpdateVer and SupplierRatesAttachmentLinkID are ByRef. Their incoming values go out as
        ''' InputOutput parameters and are replaced by the procedure's output values after a
        ''' successful call.
        ''' </summary>
        Public Shared Function InsertSupplierRatesAttachmentLink(ByVal SupplierRatesID As Integer, ByVal AttachmentID As Integer, ByVal Cost As Double, ByVal AddedBy As Integer, ByVal DateAdded As DateTime, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByRef UpdateVer As Byte(), ByRef SupplierRatesAttachmentLinkID As Integer) As Integer
            ' The ID sits last here but first in the update. For a stored procedure SqlClient
            ' binds parameters by name, so their position in the array does not matter.
            Dim Parameters(8) As SqlParameter
            Parameters(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
            Parameters(0).Direction = ParameterDirection.Input
            Parameters(0).Value = SupplierRatesID
            Parameters(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 4)
            Parameters(1).Direction = ParameterDirection.Input
            Parameters(1).Value = AttachmentID
            Parameters(2) = New SqlParameter("@Cost", SqlDbType.Money, 8)
            Parameters(2).Direction = ParameterDirection.Input
            Parameters(2).Value = Cost
            Parameters(3) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
            Parameters(3).Direction = ParameterDirection.Input
            Parameters(3).Value = AddedBy
            Parameters(4) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            Parameters(4).Direction = ParameterDirection.Input
            Parameters(4).Value = DateAdded
            Parameters(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            Parameters(5).Direction = ParameterDirection.Input
            Parameters(5).Value = UpdatedBy
            Parameters(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            Parameters(6).Direction = ParameterDirection.Input
            Parameters(6).Value = LastUpdated
            Parameters(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            Parameters(7).Direction = ParameterDirection.InputOutput
            Parameters(7).Value = UpdateVer
            Parameters(8) = New SqlParameter("@SupplierRatesAttachmentLinkID", SqlDbType.Int, 4)
            Parameters(8).Direction = ParameterDirection.InputOutput
            Parameters(8).Value = SupplierRatesAttachmentLinkID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_Insert", Parameters)
                ' The outputs are read only after a call that did not throw. UpdateVer is assigned
                ' before the ID, so if the ID comes back DBNull and CInt throws, the caller's
                ' UpdateVer has already changed while the function returns -1.
                UpdateVer = DirectCast(Parameters(7).Value, Byte())
                SupplierRatesAttachmentLinkID = CInt(Parameters(8).Value)
                Return 0
            Catch ex As Exception
            End Try
            Return -1
        End Function

        Public Property SupplierRatesAttachmentLinkID() As Integer
            Get
                Return m_SupplierRatesAttachmentLinkID
            End Get
            Set(ByVal Value As Integer)
                m_SupplierRatesAttachmentLinkID = Value
            End Set
        End Property

        Public Property SupplierRatesID() As Integer
            Get
                Return m_SupplierRatesID
            End Get
            Set(ByVal Value As Integer)
                m_SupplierRatesID = Value
            End Set
        End Property

        Public Property AttachmentID() As Integer
            Get
                Return m_AttachmentID
            End Get
            Set(ByVal Value As Integer)
                m_AttachmentID = Value
            End Set
        End Property

        Public Property Cost() As Double
            Get
                Return m_Cost
            End Get
            Set(ByVal Value As Double)
                m_Cost = Value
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

        Public Property DateAdded() As DateTime
            Get
                Return m_DateAdded
            End Get
            Set(ByVal Value As DateTime)
                m_DateAdded = Value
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
        ''' Get and Set pass the same array reference, so changing bytes in the returned array
        ''' changes this object's UpdateVer.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property
    End Class
End Namespace
