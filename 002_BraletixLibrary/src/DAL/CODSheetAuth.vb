' Saves a CODSheetAuth object by passing its six fields to the CODSheetAuth_Save stored procedure
' through SqlHelper, and returns the id that the procedure reports in its result set. Apart from
' Save, the class only holds values in properties.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

    Public Class CODSheetAuth

        Private m_Id As Long
        Private m_CODSheet As Long
        Private m_AuthenNo As String
        Private m_Amount As Decimal
        Private m_AuthBy As String
        Private m_AuthDate As Nullable(Of DateTime)


        ''' <summary>
        ''' Unlike the BookingDeleted methods, nothing here catches exceptions, so connection,
        ''' procedure and conversion errors reach the caller. Dim params(5) declares an upper bound,
        ''' which gives six elements at indices 0 to 5.
        ''' </summary>
        Public Shared Function Save(ByVal cod As CODSheetAuth) As Integer

            Dim params(5) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@CODSheet", SqlDbType.BigInt, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = cod.CODSheet


            params(1) = New SqlClient.SqlParameter("@AuthDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            ' A missing AuthDate is sent as DBNull.Value, so the procedure receives SQL NULL.
            If cod.AuthDate.HasValue Then
                params(1).Value = cod.AuthDate
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlClient.SqlParameter("@AuthenNo", SqlDbType.VarChar, 40)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = cod.AuthenNo

            params(3) = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = cod.Amount

            params(4) = New SqlClient.SqlParameter("@AuthBy", SqlDbType.VarChar, 100)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = cod.AuthBy


            params(5) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            params(5).Direction = ParameterDirection.Input
            ' Id is passed as input only; the procedure's id comes back in its result set instead.
            params(5).Value = cod.Id


            ' Reads column id of the first row of the first table, and an empty result throws. A
            ' value beyond Int32 range overflows on the implicit conversion to Integer. The
            ' returned id is not written back to cod.Id, so callers must assign it themselves.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CODSheetAuth_Save", params).Tables(0).Rows(0)("id")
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

        Public Property AuthenNo As String
            Get
                Return Me.m_AuthenNo
            End Get
            Set(value As String)
                Me.m_AuthenNo = value
            End Set
        End Property

        Public Property Amount As Decimal
            Get
                Return Me.m_Amount
            End Get
            Set(value As Decimal)
                Me.m_Amount = value
            End Set
        End Property

        Public Property AuthBy As String
            Get
                Return Me.m_AuthBy
            End Get
            Set(value As String)
                Me.m_AuthBy = value
            End Set
        End Property
        Public Property AuthDate As Nullable(Of DateTime)
            Get
                Return Me.m_AuthDate
            End Get
            Set(value As Nullable(Of DateTime))
                Me.m_AuthDate = value
            End Set
        End Property
    End Class

End Namespace
