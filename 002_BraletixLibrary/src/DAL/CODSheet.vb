Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.IO.Compression
Imports System.Web

Namespace DAL
Public Class CODSheet

	Public Sub New()

	End Sub

	''' <summary>
	''' Sends the sheet ID and the CorrectIDs string unchanged to ProcCODSheet, so the list format
	''' is whatever the procedure parses. The procedure decides which detail rows to remove.
	''' </summary>
	Public Shared Sub DeleteIncorrectCODDetails(CODSheetID As Long, CorrectIDs As String)
		Dim param(2) As SqlParameter
		param(0) = New SqlParameter("@CODSheetID", SqlDbType.Int, 0)
		param(0).Direction = ParameterDirection.Input
		param(0).Value = CODSheetID

		param(1) = New SqlParameter("@CorrectIDs", SqlDbType.VarChar)
		param(1).Direction = ParameterDirection.Input
		param(1).Value = CorrectIDs

		' The @Mode value is the only thing that separates this call from DeleteIncorrectAuth.
		' Both methods send the same sheet ID and ID-list parameters to the same procedure.
		param(2) = New SqlParameter("@Mode", System.Data.SqlDbType.VarChar)
		param(2).Direction = ParameterDirection.Input
		param(2).Value = "delete_incorrectid_detail"

		' ExecuteScalar is used only to run the procedure. Its return value is discarded, so the
		' caller gets no count of deleted rows.
		Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", param)
	End Sub

	''' <summary>
	''' Works the same way as DeleteIncorrectCODDetails, but sends mode "delete_incorrectid_authen",
	''' so ProcCODSheet runs its authentication-row branch instead of its detail-row branch.
	''' </summary>
	Public Shared Sub DeleteIncorrectAuth(CODSheetID As Long, CorrectIDs As String)
		Dim param(2) As SqlParameter
		param(0) = New SqlParameter("@CODSheetID", SqlDbType.Int, 0)
		param(0).Direction = ParameterDirection.Input
		param(0).Value = CODSheetID

		param(1) = New SqlParameter("@CorrectIDs", SqlDbType.VarChar)
		param(1).Direction = ParameterDirection.Input
		param(1).Value = CorrectIDs

		param(2) = New SqlParameter("@Mode", System.Data.SqlDbType.VarChar)
		param(2).Direction = ParameterDirection.Input
		param(2).Value = "delete_incorrectid_authen"

		Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", param)
	End Sub

	''' <summary>
	''' Returns only the first result set of the "get_cod_booking" branch. Tables(0) throws
	''' IndexOutOfRangeException if the procedure returns no result set at all; an empty table comes
	''' back as zero rows.
	''' </summary>
	Public Shared Function getCODSheetBookingId(codsheetid As Long) As DataTable
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@CODSheetID", System.Data.SqlDbType.BigInt)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = codsheetid

		params(1) = New SqlParameter("@Mode", System.Data.SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = "get_cod_booking"

		Dim ds As DataSet = Nothing
		ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", params)

		Return ds.Tables(0)
	End Function

	Public Shared Function isBookingIDBelongToAnyCODSheet(bookingID As Long) As Boolean
		Dim params(0) As SqlParameter
		params(0) = New SqlParameter("@BookingID", System.Data.SqlDbType.BigInt)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = bookingID

		Dim ds As DataSet = Nothing
		' "select 1" returns one row per matching CODSheetBooking row. A booking on two sheets
		' gives two rows and still yields True; a booking on no sheet gives zero rows and False.
		ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select 1 from CODSheetBooking where BookingID=@BookingID", params)

		Return ds.Tables(0).Rows.Count > 0
	End Function

	Public Shared Function getExistingCODSheetID(bookingIDs As String) As DataTable
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@BookingIds", SqlDbType.VarChar)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = bookingIDs

		params(1) = New SqlParameter("@Mode", System.Data.SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = "get_cod_sheet"

		Dim ds As DataSet = Nothing
		ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", params)

		Return ds.Tables(0)
	End Function

	''' <summary>
	''' Sends the booking list, the sheet ID and the two bit flags together with mode "openSheet".
	''' The full DataSet is returned, so callers can read every result set the procedure produces,
	''' not just the first.
	''' </summary>
	Public Shared Function createNewSheet(CodSheetID As Long, isAppendNewBooking As Boolean, Rebuild As Boolean, bookingIDs As String) As DataSet
		Dim params(4) As SqlParameter
		params(0) = New SqlParameter("@BookingIds", SqlDbType.VarChar)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = bookingIDs

		params(1) = New SqlParameter("@CODSheetID", SqlDbType.BigInt)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = CodSheetID

		params(2) = New SqlParameter("@isAppendNewBooking", SqlDbType.Bit)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = isAppendNewBooking

		params(3) = New SqlParameter("@reBuild", SqlDbType.Bit)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = Rebuild

		params(4) = New SqlParameter("@Mode", SqlDbType.VarChar)
		params(4).Direction = ParameterDirection.Input
		' getSheet sends this same "openSheet" mode. There, @BookingIds, @isAppendNewBooking and
		' @reBuild are left out, so the procedure runs with its own defaults for them.
		params(4).Value = "openSheet"

		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", params)
	End Function

	''' <summary>
	''' CODSheetID arrives as a String but is bound to a BigInt parameter. The conversion happens
	''' when the command executes, so text that is not a whole number fails at that point rather
	''' than here.
	''' </summary>
	Public Shared Function getSheet(CODSheetID As String) As DataSet
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@CODSheetID", System.Data.SqlDbType.BigInt)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = CODSheetID

		params(1) = New SqlParameter("@Mode", System.Data.SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = "openSheet"

		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcCODSheet", params)

	End Function

	''' <summary>
	''' Maps each property of cod, plus the separate userid, onto the CODSheet_Save parameters. It
	''' returns the "id" column from the first row of the first result set, and Rows(0) throws if
	''' the procedure returns no row.
	''' </summary>
	Public Shared Function Save(cod As CODSheet, userid As Integer) As Integer
		Dim param(20) As SqlParameter
		param(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
		param(0).Direction = ParameterDirection.Input
		' String fields never assigned on cod are Nothing. SqlClient treats a parameter whose
		' Value is Nothing as not supplied, so the procedure falls back to its default or rejects
		' the call, whereas the two nullable dates are sent as explicit SQL NULL.
		param(0).Value = cod.BookingIds

		param(1) = New SqlParameter("@userid", SqlDbType.Int)
		param(1).Direction = ParameterDirection.Input
		param(1).Value = userid

		param(2) = New SqlParameter("@CODSheetID", SqlDbType.BigInt, 0)
		param(2).Direction = ParameterDirection.Input
		' Id is a plain Long, so a CODSheet whose Id was never set sends 0 as @CODSheetID.
		param(2).Value = cod.Id
		param(3) = New SqlParameter("@CardHolder", SqlDbType.VarChar, 125)
		param(3).Direction = ParameterDirection.Input
		param(3).Value = cod.CardHolder

		param(4) = New SqlParameter("@CustomerNo", SqlDbType.VarChar, 40)
		param(4).Direction = ParameterDirection.Input
		param(4).Value = cod.CustomerNo

		param(5) = New SqlParameter("@CCPNo", SqlDbType.VarChar, 40)
		param(5).Direction = ParameterDirection.Input
		param(5).Value = cod.CCPNo

		param(6) = New SqlParameter("@CardNo", SqlDbType.VarChar, 40)
		param(6).Direction = ParameterDirection.Input
		param(6).Value = cod.CardNo

		param(7) = New SqlParameter("@CCV", SqlDbType.VarChar, 3)
		param(7).Direction = ParameterDirection.Input
		param(7).Value = cod.CCV

		param(8) = New SqlParameter("@CardExpDate", SqlDbType.DateTime)
		param(8).Direction = ParameterDirection.Input
		' A Nullable(Of Date) without a value is swapped for DBNull.Value so that SQL NULL is
		' actually sent. Leaving Value as Nothing would make the parameter count as missing.
		If cod.CardExpDate.HasValue Then
			param(8).Value = cod.CardExpDate
		Else
			param(8).Value = DBNull.Value
		End If

		param(9) = New SqlParameter("@TipCheckedBy", SqlDbType.NVarChar, 100)
		param(9).Direction = ParameterDirection.Input
		param(9).Value = cod.TipCheckedBy

		param(10) = New SqlParameter("@CustomerInformedBy", SqlDbType.NVarChar, 100)
		param(10).Direction = ParameterDirection.Input
		param(10).Value = cod.CustomerInformedBy

		param(11) = New SqlParameter("@Subtotal", SqlDbType.Decimal)
		param(11).Direction = ParameterDirection.Input
		param(11).Value = cod.Subtotal

		param(12) = New SqlParameter("@GST", SqlDbType.Decimal)
		param(12).Direction = ParameterDirection.Input
		param(12).Value = cod.GST

		param(13) = New SqlParameter("@Refund", SqlDbType.Decimal)
		param(13).Direction = ParameterDirection.Input
		param(13).Value = cod.Refund

		param(14) = New SqlParameter("@MachineInvoice", SqlDbType.VarChar, 40)
		param(14).Direction = ParameterDirection.Input
		param(14).Value = cod.MachineInvoice

		param(15) = New SqlParameter("@TipInvoice", SqlDbType.VarChar, 40)
		param(15).Direction = ParameterDirection.Input
		param(15).Value = cod.TipInvoice

		param(16) = New SqlParameter("@ConfirmedBy1", SqlDbType.NVarChar, 100)
		param(16).Direction = ParameterDirection.Input
		param(16).Value = cod.ConfirmedBy1

		param(17) = New SqlParameter("@ConfirmedBy2", SqlDbType.NVarChar, 100)
		param(17).Direction = ParameterDirection.Input
		param(17).Value = cod.ConfirmedBy2

		param(18) = New SqlParameter("@CODDate", SqlDbType.DateTime)
		param(18).Direction = ParameterDirection.Input
		' The same HasValue check as for CardExpDate: an empty CODDate is written as SQL NULL
		' instead of being dropped.
		If cod.CODDate.HasValue Then
			param(18).Value = cod.CODDate
		Else
			param(18).Value = DBNull.Value
		End If

		param(19) = New SqlParameter("@CustomerId", SqlDbType.BigInt)
		param(19).Direction = ParameterDirection.Input
		param(19).Value = cod.CustomerId

		param(20) = New SqlParameter("@OrderNumber", SqlDbType.VarChar)
		param(20).Direction = ParameterDirection.Input
		param(20).Value = cod.OrderNumber

		' ExecuteDataset is used instead of ExecuteNonQuery because the new or updated key comes
		' back as a result row, not as an output parameter.
		Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CODSheet_Save", param)
		Return ds.Tables(0).Rows(0)("id")
	End Function


	''' <summary>
	''' Backing fields for the properties below. The strings start as Nothing, the Long and Decimal
	''' fields as 0, and the two Nullable(Of Date) fields without a value, and Save passes each of
	''' these into its parameter.
	''' </summary>
	Dim m_CustomerId As Long
	Dim m_OrderNumber As String
	Dim m_CODDate As Nullable(Of Date)
	Dim m_Id As Long
	Dim m_BookingIds As String
	Dim m_CardHolder As String
	Dim m_CustomerNo As String
	Dim m_CCPNo As String
	Dim m_CardNo As String
	Dim m_CCV As String
	Dim m_CardExpDate As Nullable(Of Date)
	Dim m_TipCheckedBy As String
	Dim m_CustomerInformedBy As String
	Dim m_Subtotal As Decimal
	Dim m_GST As Decimal
	Dim m_Refund As Decimal
	Dim m_MachineInvoice As String
	Dim m_TipInvoice As String
	Dim m_ConfirmedBy1 As String
	Dim m_ConfirmedBy2 As String

	Public Property CustomerId() As Long
		Get
			Return m_CustomerId
		End Get
		Set(ByVal value As Long)
			m_CustomerId = value
		End Set
	End Property

	Public Property OrderNumber() As String
		Get
			Return m_OrderNumber
		End Get
		Set(ByVal value As String)
			m_OrderNumber = value
		End Set
	End Property

	''' <summary>
	''' Nullable so that "no date" can be held and later written as SQL NULL by Save.
	''' </summary>
	Public Property CODDate() As Nullable(Of Date)
		Get
			Return m_CODDate
		End Get
		Set(ByVal value As Nullable(Of Date))
			m_CODDate = value
		End Set
	End Property

	Public Property Id() As Long
		Get
			Return m_Id
		End Get
		Set(ByVal value As Long)
			m_Id = value
		End Set
	End Property

	Public Property BookingIds() As String
		Get

			Return m_BookingIds
		End Get
		Set(ByVal value As String)
			m_BookingIds = value
		End Set
	End Property

	Public Property CardHolder() As String
		Get
			Return m_CardHolder
		End Get
		Set(ByVal value As String)
			m_CardHolder = value
		End Set
	End Property

	Public Property CustomerNo() As String
		Get
			Return m_CustomerNo
		End Get
		Set(ByVal value As String)
			m_CustomerNo = value
		End Set
	End Property

	Public Property CCPNo() As String
		Get
			Return m_CCPNo
		End Get
		Set(ByVal value As String)
			m_CCPNo = value
		End Set
	End Property

	Public Property CardNo() As String
		Get
			Return m_CardNo
		End Get
		Set(ByVal value As String)
			m_CardNo = value
		End Set
	End Property

	Public Property CCV() As String
		Get
			Return m_CCV
		End Get
		Set(ByVal value As String)
			m_CCV = value
		End Set
	End Property

	''' <summary>
	''' Nullable for the same reason as CODDate: Save turns an empty value into DBNull.
	''' </summary>
	Public Property CardExpDate() As Nullable(Of Date)
		Get
			Return m_CardExpDate
		End Get
		Set(ByVal value As Nullable(Of Date))
			m_CardExpDate = value
		End Set
	End Property

	Public Property TipCheckedBy() As String
		Get
			Return m_TipCheckedBy
		End Get
		Set(ByVal value As String)
			m_TipCheckedBy = value
		End Set
	End Property

	Public Property CustomerInformedBy() As String
		Get
			Return m_CustomerInformedBy
		End Get
		Set(ByVal value As String)
			m_CustomerInformedBy = value
		End Set
	End Property

	''' <summary>
	''' Subtotal, GST and Refund are sent by Save as Decimal parameters without a set precision or
	''' scale.
	''' </summary>
	Public Property Subtotal() As Decimal
		Get
			Return m_Subtotal
		End Get
		Set(ByVal value As Decimal)
			m_Subtotal = value
		End Set
	End Property

	Public Property GST() As Decimal
		Get
			Return m_GST
		End Get
		Set(ByVal value As Decimal)
			m_GST = value
		End Set
	End Property

	Public Property Refund() As Decimal
		Get
			Return m_Refund
		End Get
		Set(ByVal value As Decimal)
			m_Refund = value
		End Set
	End Property

	Public Property MachineInvoice() As String
		Get
			Return m_MachineInvoice
		End Get
		Set(ByVal value As String)
			m_MachineInvoice = value
		End Set
	End Property

	Public Property TipInvoice() As String
		Get
			Return m_TipInvoice
		End Get
		Set(ByVal value As String)
			m_TipInvoice = value
		End Set
	End Property

	Public Property ConfirmedBy1() As String
		Get
			Return m_ConfirmedBy1
		End Get
		Set(ByVal value As String)
			m_ConfirmedBy1 = value
		End Set
	End Property

	Public Property ConfirmedBy2() As String
		Get
			Return m_ConfirmedBy2
		End Get
		Set(ByVal value As String)
			m_ConfirmedBy2 = value
		End Set
	End Property

End Class
End Namespace
