' Maps rows of a material table keyed by second customer and dump-site material to objects and
' runs its stored procedures through SqlHelper with the shared connection string. Each shared
' method builds its parameters, calls a procedure, and turns any exception into Nothing or -1
' instead of throwing. Reads go through the DataRow constructor. Writes take plain values, not an
' instance, and report success as 0. Insert also passes the new key back through a ByRef argument.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SecondCustomerMaterial
	''' <summary>
	''' Every field starts at 0, so an instance made with the empty constructor holds zeros until
	''' its properties are set.
	''' </summary>
	Private m_SecondCustomerMaterialID As Integer = 0
	Private m_SecondCustomerID As Integer = 0
	Private m_DumpSiteMaterialID As Integer = 0
	Private m_Qnty As Double = 0
	Private m_SellPrice As Double = 0

	Public Sub New()

	End Sub

	Public Sub New(SecondCustomerMaterialID As Integer, SecondCustomerID As Integer, DumpSiteMaterialID As Integer, Qnty As Double, SellPrice As Double)
		m_SecondCustomerMaterialID = SecondCustomerMaterialID
		m_SecondCustomerID = SecondCustomerID
		m_DumpSiteMaterialID = DumpSiteMaterialID
		m_Qnty = Qnty
		m_SellPrice = SellPrice
	End Sub

	''' <summary>
	''' Needs columns with these exact names in the row. The values are converted late-bound, so a
	''' DBNull in any column throws InvalidCastException.
	''' </summary>
	Public Sub New(Data As DataRow)
		m_SecondCustomerMaterialID = Data("SecondCustomerMaterialID")
		m_SecondCustomerID = Data("SecondCustomerID")
		m_DumpSiteMaterialID = Data("DumpSiteMaterialID")
		m_Qnty = Data("Qnty")
		m_SellPrice = Data("SellPrice")
	End Sub

	''' <summary>
	''' Gives Nothing on any failure, so callers must check for it. The exception is logged.
	''' </summary>
	Public Shared Function SelectAllSecondCustomerMaterial() As DataSet
		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_SelectAll", Nothing)
		Catch ex As Exception
			Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Returns an empty list when the table has no rows. Any exception gives Nothing and, unlike
	''' the DataSet version, nothing is logged.
	''' </summary>
	Public Shared Function SelectAllAsListSecondCustomerMaterial() As List(Of SecondCustomerMaterial)
		Dim OutList As New List(Of SecondCustomerMaterial)
		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_SelectAll", Nothing)
			' Reads only the first result set of the procedure.
			For Each Row As DataRow In ds.Tables(0).Rows
				OutList.Add(New SecondCustomerMaterial(Row))
			Next
			Return OutList
		Catch ex As Exception
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Gives Nothing both when no row matches and when the call fails, so callers cannot tell these
	''' cases apart.
	''' </summary>
	Public Shared Function SelectSecondCustomerMaterial(SecondCustomerMaterialID As Integer) As SecondCustomerMaterial
		Dim Params(0) As SqlParameter
		Params(0) = New SqlParameter("@SecondCustomerMaterialID", SqlDbType.Int, 4)
		Params(0).Direction = ParameterDirection.Input
		Params(0).Value = SecondCustomerMaterialID
		Try
			Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_Select", Params)
			' These checks catch an empty or absent result before Rows(0) is read, so that read
			' cannot go out of range.
			If Data Is Nothing Then Return Nothing
			If Data.Tables.Count < 1 Then Return Nothing
			If Data.Tables(0).Rows.Count < 1 Then Return Nothing
			Return New SecondCustomerMaterial(Data.Tables(0).Rows(0))
		Catch ex As Exception
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Returns 0 when the procedure runs without an exception, else -1. The scalar result is
	''' discarded, so 0 does not show that a row with this ID was changed.
	''' </summary>
	Public Shared Function UpdateSecondCustomerMaterial(SecondCustomerMaterialID As Integer, SecondCustomerID As Integer, DumpSiteMaterialID As Integer, Qnty As Double, SellPrice As Double) As Integer
		Dim Params(4) As SqlParameter
		Params(0) = New SqlParameter("@SecondCustomerMaterialID", SqlDbType.Int, 4)
		Params(0).Direction = ParameterDirection.Input
		Params(0).Value = SecondCustomerMaterialID
		Params(1) = New SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
		Params(1).Direction = ParameterDirection.Input
		Params(1).Value = SecondCustomerID
		Params(2) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 4)
		Params(2).Direction = ParameterDirection.Input
		Params(2).Value = DumpSiteMaterialID
		' The Double is sent as a Decimal parameter of size 9. Precision and scale are not set
		' here.
		Params(3) = New SqlParameter("@Qnty", SqlDbType.Decimal, 9)
		Params(3).Direction = ParameterDirection.Input
		Params(3).Value = Qnty
		Params(4) = New SqlParameter("@SellPrice", SqlDbType.Decimal, 9)
		Params(4).Direction = ParameterDirection.Input
		Params(4).Value = SellPrice
		Try
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_Update", Params)
			Return 0
		Catch ex As Exception
		End Try
		Return -1
	End Function

	''' <summary>
	''' Follows the same 0 or -1 pattern as Update. An ID with no matching row still returns 0 if
	''' the call raises no error.
	''' </summary>
	Public Shared Function DeleteSecondCustomerMaterial(SecondCustomerMaterialID As Integer) As Integer
		Dim Params(0) As SqlParameter
		Params(0) = New SqlParameter("@SecondCustomerMaterialID", SqlDbType.Int, 4)
		Params(0).Direction = ParameterDirection.Input
		Params(0).Value = SecondCustomerMaterialID
		Try
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_Delete", Params)
			Return 0
		Catch ex As Exception
		End Try
		Return -1
	End Function

	''' <summary>
	''' The caller's SecondCustomerMaterialID is overwritten only on success, with the key the
	''' procedure writes back.
	''' </summary>
	Public Shared Function InsertSecondCustomerMaterial(SecondCustomerID As Integer, DumpSiteMaterialID As Integer, Qnty As Double, SellPrice As Double, ByRef SecondCustomerMaterialID As Integer) As Integer
		Dim Params(4) As SqlParameter
		Params(0) = New SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
		Params(0).Direction = ParameterDirection.Input
		Params(0).Value = SecondCustomerID
		Params(1) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 4)
		Params(1).Direction = ParameterDirection.Input
		Params(1).Value = DumpSiteMaterialID
		Params(2) = New SqlParameter("@Qnty", SqlDbType.Decimal, 9)
		Params(2).Direction = ParameterDirection.Input
		Params(2).Value = Qnty
		Params(3) = New SqlParameter("@SellPrice", SqlDbType.Decimal, 9)
		Params(3).Direction = ParameterDirection.Input
		Params(3).Value = SellPrice
		Params(4) = New SqlParameter("@SecondCustomerMaterialID", SqlDbType.Int, 4)
		' InputOutput sends the caller's current value in as well as reading the new key back
		' after the call.
		Params(4).Direction = ParameterDirection.InputOutput
		Params(4).Value = SecondCustomerMaterialID
		Try
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_Insert", Params)
			' The output value is converted late-bound. If the procedure leaves it DBNull, this
			' line throws, the method returns -1, and the caller's variable keeps its old value.
			SecondCustomerMaterialID = Params(4).Value
			Return 0
		Catch ex As Exception
		End Try
		Return -1
	End Function

	''' <summary>
	''' The properties store values with no checks. Changing one does not touch the database until
	''' the values are passed to Update or Insert.
	''' </summary>
	Public Property SecondCustomerMaterialID As Integer
		Get
			Return m_SecondCustomerMaterialID
		End Get
		Set(value As Integer)
			m_SecondCustomerMaterialID = value
		End Set
	End Property

	Public Property SecondCustomerID As Integer
		Get
			Return m_SecondCustomerID
		End Get
		Set(value As Integer)
			m_SecondCustomerID = value
		End Set
	End Property

	Public Property DumpSiteMaterialID As Integer
		Get
			Return m_DumpSiteMaterialID
		End Get
		Set(value As Integer)
			m_DumpSiteMaterialID = value
		End Set
	End Property

	Public Property Qnty As Double
		Get
			Return m_Qnty
		End Get
		Set(value As Double)
			m_Qnty = value
		End Set
	End Property

	''' <summary>
	''' A price that came from a row is the Decimal column converted to Double, so it may carry
	''' binary rounding.
	''' </summary>
	Public Property SellPrice As Double
		Get
			Return m_SellPrice
		End Get
		Set(value As Double)
			m_SellPrice = value
		End Set
	End Property


End Class
End Namespace
