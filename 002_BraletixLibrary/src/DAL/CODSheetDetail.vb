' Saves one CODSheetDetail line through the CODSheetDetail_Save stored procedure via SqlHelper and
' returns the id reported in the procedure's result set. Save copies all twelve property values
' into named SQL parameters and sends a missing RowDate as NULL. No exception is caught, so
' database and conversion errors reach the caller. The properties only store values; nothing in
' the class computes one field from another.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

    Public Class CODSheetDetail

        Private m_Id As Long
        Private m_CODSheet As Long
        Private m_RowDate As Nullable(Of DateTime)
        Private m_OperatorTipSite As String
        Private m_OpCode As String
        Private m_DocketNo As String
        Private m_EquipCode As String
        Private m_Hours As Decimal
        Private m_Units As Decimal
        Private m_UnitPrice As Decimal
        Private m_LineTotal As Decimal
        Private m_LineRunning As Decimal

        ''' <summary>
        ''' Dim params(11) declares upper bound 11, so the array holds twelve parameters at indices
        ''' 0 to 11. Adding a column means raising that bound and filling the new slot.
        ''' </summary>
        Public Shared Function Save(ByVal cod As CODSheetDetail) As Integer

            Dim params(11) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@CODSheet", SqlDbType.BigInt, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = cod.CODSheet

            ' RowDate is nullable, and an unset date becomes DBNull.Value rather than a default
            ' DateTime.
            params(1) = New SqlClient.SqlParameter("@RowDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            If cod.RowDate.HasValue Then
                params(1).Value = cod.RowDate
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlClient.SqlParameter("@OperatorTipSite", SqlDbType.VarChar, 100)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = cod.OperatorTipSite


            params(3) = New SqlClient.SqlParameter("@OpCode", SqlDbType.VarChar, 40)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = cod.OpCode

            params(4) = New SqlClient.SqlParameter("@EquipCode", SqlDbType.VarChar, 40)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = cod.EquipCode


            ' Hours, Units, UnitPrice, LineTotal and LineRunning are all sent exactly as held on
            ' the object. This method does not derive LineTotal or LineRunning from the other
            ' amounts, so callers must set them first.
            params(5) = New SqlClient.SqlParameter("@Hours", SqlDbType.Decimal)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = cod.Hours

            params(6) = New SqlClient.SqlParameter("@Units", SqlDbType.Decimal)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = cod.Units

            params(7) = New SqlClient.SqlParameter("@UnitPrice", SqlDbType.Decimal)
            params(7).Direction = ParameterDirection.Input
            params(7).Value = cod.UnitPrice

            params(8) = New SqlClient.SqlParameter("@LineTotal", SqlDbType.Decimal)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = cod.LineTotal

            ' DocketNo sits at index 9, after the amounts. This works because stored procedure
            ' parameters are matched by name, not by position.
            params(9) = New SqlClient.SqlParameter("@DocketNo", SqlDbType.VarChar, 40)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = cod.DocketNo

            params(10) = New SqlClient.SqlParameter("@LineRunning", SqlDbType.Decimal)
            params(10).Direction = ParameterDirection.Input
            params(10).Value = cod.LineRunning

            ' The key goes in as an input-only @id; the saved row's id is read from the result set
            ' instead.
            params(11) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
            params(11).Direction = ParameterDirection.Input
            params(11).Value = cod.Id

            ' Takes column id from the first row of the first table, and an empty result raises an
            ' index error. An id beyond Int32 range overflows when converted to the Integer return
            ' type, and cod.Id is left unchanged.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CODSheetDetail_Save", params).Tables(0).Rows(0)("id")
        End Function

        Public Property Id As Long
            Get
                Return Me.m_Id
            End Get
            Set(ByVal value As Long)
                Me.m_Id = value
            End Set
        End Property

        Public Property CODSheet As Long
            Get
                Return Me.m_CODSheet
            End Get
            Set(value As Long)
                Me.m_CODSheet = value
            End Set
        End Property
        Public Property RowDate As Nullable(Of DateTime)
            Get
                Return Me.m_RowDate
            End Get
            Set(value As Nullable(Of DateTime))
                Me.m_RowDate = value
            End Set
        End Property
        Public Property OperatorTipSite As String
            Get
                Return Me.m_OperatorTipSite
            End Get
            Set(value As String)
                Me.m_OperatorTipSite = value
            End Set
        End Property
        Public Property OpCode As String
            Get
                Return Me.m_OpCode
            End Get
            Set(value As String)
                Me.m_OpCode = value
            End Set
        End Property

        Public Property DocketNo As String
            Get
                Return Me.m_DocketNo
            End Get
            Set(value As String)
                Me.m_DocketNo = value
            End Set
        End Property

        Public Property EquipCode As String
            Get
                Return Me.m_EquipCode
            End Get
            Set(value As String)
                Me.m_EquipCode = value
            End Set
        End Property

        Public Property Hours As Decimal
            Get
                Return Me.m_Hours
            End Get
            Set(value As Decimal)
                Me.m_Hours = value
            End Set
        End Property

        Public Property Units As Decimal
            Get
                Return Me.m_Units
            End Get
            Set(value As Decimal)
                Me.m_Units = value
            End Set
        End Property

        Public Property UnitPrice As Decimal
            Get
                Return Me.m_UnitPrice
            End Get
            Set(value As Decimal)
                Me.m_UnitPrice = value
            End Set
        End Property

        Public Property LineTotal As Decimal
            Get
                Return Me.m_LineTotal
            End Get
            Set(value As Decimal)
                Me.m_LineTotal = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and sent like the other decimals; this class keeps no running sum across lines.
        ''' </summary>
        Public Property LineRunning As Decimal
            Get
                Return Me.m_LineRunning
            End Get
            Set(value As Decimal)
                Me.m_LineRunning = value
            End Set
        End Property

    End Class

End Namespace
