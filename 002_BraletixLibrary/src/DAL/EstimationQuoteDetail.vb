' Maps rows of the EstimationQuoteDetail table to objects and wraps the stored procedures that
' list, fetch, delete and insert them, plus one inline update aimed at either EstimationQuote or
' EstimationQuoteDetail. Reads go from SqlHelper.ExecuteDataset through the DataRow constructor,
' which turns NULL in the MaterialTypeID, ToAddressID, DumpSiteID and QuoteType columns into 0.
' Writes go the other way: the insert sends IDs of 0 or less as NULL, so 0 stands for "not set" in
' memory. Every shared method makes its own database call with Utils.ConnectionString and keeps no
' state between calls, so they can be called in any order.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

Public Class EstimationQuoteDetail
		
	
	''' <summary>
	''' Defaults of 0 and empty string mean "no value". They remain when the DataRow constructor
	''' meets NULL in a nullable column, and an object built with the parameterless constructor
	''' keeps all of them.
	''' </summary>
	Private m_QuoteDetailID As Integer=0
	Private m_QuoteID As Integer=0
	Private m_AccessDetail As String=""
	Private m_MaterialTypeID As Integer=0
	Private m_AddressName As String=""
	Private m_ToAddressID As Long=0
	Private m_DumpSiteID As Integer = 0
	Private m_QuoteType As Integer = 0

	' *************************************************************************
	'                       Constructors
	' *************************************************************************
	Public Sub New()

		MyBase.New()

	End Sub

	''' <summary>
	''' Copies all eight arguments into the fields without checks. A 0 passed here stays 0 in the
	''' object; the 0-to-NULL conversion happens only when the insert method builds its parameters.
	''' </summary>
	Public Sub New(QuoteDetailID As Integer, QuoteID As Integer, AccessDetail As String, MaterialTypeID As Integer, AddressName As String, ToAddressID As Long, ByVal DumpSiteID As Integer, ByVal QuoteType As Integer)
		' *************************************************************************
		'                       Constructor - Overloaded On Class: Population
		' *************************************************************************

		MyBase.New()

		Me.m_QuoteDetailID = QuoteDetailID
		Me.m_QuoteID = QuoteID
		Me.m_AccessDetail = AccessDetail
		Me.m_MaterialTypeID = MaterialTypeID
		Me.m_AddressName = AddressName
		Me.m_ToAddressID = ToAddressID
		Me.m_DumpSiteID = DumpSiteID
		Me.m_QuoteType = QuoteType

	End Sub


	''' <summary>
	''' Expects a row carrying every column named below. Only MaterialTypeID, ToAddressID, DumpSiteID
	''' and QuoteType are checked for DBNull. The other columns are converted directly, so a NULL in any of them throws an
	''' InvalidCastException instead of leaving the default.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		MyBase.New()

		Me.m_QuoteDetailID = Data("QuoteDetailID")
		Me.m_QuoteID = Data("QuoteID")
		Me.m_AccessDetail = Data("AccessDetail")
		If (Not TypeOf Data("MaterialTypeID") Is System.DBNull) Then
			Me.m_MaterialTypeID = Data("MaterialTypeID")
		End If
		Me.m_AddressName = Data("AddressName")
		' ToAddressID is read into a Long field, so a bigint value beyond Integer range is kept
		' intact.
		If (Not TypeOf Data("ToAddressID") Is System.DBNull) Then
			Me.m_ToAddressID = Data("ToAddressID")
		End If
		If (Not TypeOf Data("DumpSiteID") Is System.DBNull) Then
			Me.m_DumpSiteID = Data("DumpSiteID")
		End If
		If Not TypeOf Data("QuoteType") Is System.DBNull Then
			Me.m_QuoteType = Data("QuoteType")
		End If

	End Sub

	' *************************************************************************
	'                       Shared Functions
	' *************************************************************************
	Public Shared Function SelectAllEstimationQuoteDetail() As DataSet

		Dim ds As DataSet
		Try
			' Passing Nothing as the parameter array calls the procedure with no arguments. The
			' DataSet is returned with whatever tables the procedure produced, without mapping.
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_SelectAll", Nothing)
		Catch ex As Exception
			Throw ex
		End Try

		Return ds
	End Function

	''' <summary>
	''' Runs the same procedure as SelectAllEstimationQuoteDetail but turns each row of the first
	''' table into an object through the DataRow constructor. An empty table gives an empty list. A
	''' NULL in one of the unchecked columns throws, and the whole list is lost.
	''' </summary>
	Public Shared Function SelectAllAsListEstimationQuoteDetail() As List(Of EstimationQuoteDetail)

		Dim lstDtos As List(Of EstimationQuoteDetail)
		Dim dtos As New List(Of EstimationQuoteDetail)
		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_SelectAll", Nothing)
			For Each dr As DataRow In ds.Tables(0).Rows
				dtos.Add(New EstimationQuoteDetail(dr))
			Next
			lstDtos = dtos
			Return lstDtos
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Shared Function SelectEstimationQuoteDetail(ByVal QuoteDetailID As Integer) As EstimationQuoteDetail

		Dim params(0) As SqlParameter
		' Size 4 is the byte width of a SQL int.
		params(0) = New SqlParameter("@QuoteDetailID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = QuoteDetailID

		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_Select", params)
			' These three guards return Nothing for a missing DataSet, for no result table and for
			' zero rows. A caller must therefore test the result for Nothing; an unknown ID does
			' not raise an exception.
			If (ds Is Nothing) Then
				Return Nothing
			End If
			If (ds.Tables.Count < 1) Then
				Return Nothing
			End If
			If (ds.Tables(0).Rows.Count < 1) Then
				Return Nothing
			End If

			' Only the first row is mapped. Any further rows the procedure returns are ignored.
			Dim dr As DataRow = ds.Tables(0).Rows(0)
			Return New EstimationQuoteDetail(dr)
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Shared Function DeleteEstimationQuoteDetail( ByVal QuoteDetailID As Integer ) As Integer

		Dim params(0) As SqlParameter
		params(0) = New SqlParameter("@QuoteDetailID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = QuoteDetailID

		Try
			' The scalar the procedure returns is discarded. The method returns 0 whenever the
			' call completes and reports failure only by rethrowing.
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_Delete", params)

			Return 0
		Catch ex As Exception
			Throw ex
		End Try

	End Function

								
	Public Shared Function InsertEstimationQuoteDetail(ByVal QuoteID As Integer, ByVal AccessDetail As String, ByVal MaterialTypeID As Integer, ByVal AddressName As String, ByVal ToAddressID As Long, ByVal DumpSiteID As Integer, ByRef QuoteDetailID As Integer, ByVal QuoteRateCMTRS As Double, ByVal QuoteRatePerLoad As Double, ByVal TruckRateCMTRS As Double, ByVal TruckRatePerLoad As Double, ByVal DumpSiteRateCMTRS As Double, ByVal DumpSiteRatePerLoad As Double, ByVal TollPerLoad As Double, ByVal QuoteType As Integer, ByVal Quantity As Double, ByVal UOM As Integer, ByVal CartageTruckTypeID As Integer, ByVal DisposalSiteType As Integer, ByVal DisposalCustomerID As Integer, ByVal DisposalContactID As Integer) As Integer

		Dim params(22) As SqlParameter
		params(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = QuoteID
		params(1) = New SqlParameter("@QuoteType", SqlDbType.SmallInt)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = QuoteType
		params(2) = New SqlParameter("@AccessDetail", SqlDbType.NVarChar)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = AccessDetail
		params(3) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
		params(3).Direction = ParameterDirection.Input
		' MaterialTypeID 0 is stored as NULL. The DataRow constructor reads a NULL in that column
		' back as 0.
		If (MaterialTypeID > 0) Then
			params(3).Value = MaterialTypeID
		Else
			params(3).Value = System.DBNull.Value
		End If
		params(4) = New SqlParameter("@AddressName", SqlDbType.NVarChar)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = AddressName
		params(5) = New SqlParameter("@ToAddressID", SqlDbType.BigInt)
		params(5).Direction = ParameterDirection.Input
		' ToAddressID and DumpSiteID follow the same rule as MaterialTypeID. For example,
		' ToAddressID = 0 is sent as NULL and comes back as 0 through the DataRow constructor,
		' while ToAddressID = 15 is sent as 15.
		If (ToAddressID > 0) Then
			params(5).Value = ToAddressID
		Else
			params(5).Value = System.DBNull.Value
		End If
        params(6) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        If (DumpSiteID > 0) Then
            params(6).Value = DumpSiteID
        Else
            params(6).Value = System.DBNull.Value
        End If
        params(7) = New SqlParameter("@QuoteDetailID", SqlDbType.Int)
		' InputOutput lets the procedure read the caller's value and also write a new one, which
		' is copied back after the command runs.
		params(7).Direction = ParameterDirection.InputOutput
		params(7).Value = QuoteDetailID

		params(8) = New SqlParameter("@QuoteRateCMTRS", SqlDbType.Decimal)
		params(8).Direction = ParameterDirection.Input
		params(8).Value = QuoteRateCMTRS

		params(9) = New SqlParameter("@QuoteRatePerLoad", SqlDbType.Decimal)
		params(9).Direction = ParameterDirection.Input
		params(9).Value = QuoteRatePerLoad

		params(10) = New SqlParameter("@TruckRateCMTRS", SqlDbType.Decimal)
		params(10).Direction = ParameterDirection.Input
		params(10).Value = TruckRateCMTRS

		params(11) = New SqlParameter("@TruckRatePerLoad", SqlDbType.Decimal)
		params(11).Direction = ParameterDirection.Input
		params(11).Value = TruckRatePerLoad

		params(12) = New SqlParameter("@DumpSiteRateCMTRS", SqlDbType.Decimal)
		params(12).Direction = ParameterDirection.Input
		params(12).Value = DumpSiteRateCMTRS

		params(13) = New SqlParameter("@DumpSiteRatePerLoad", SqlDbType.Decimal)
		params(13).Direction = ParameterDirection.Input
		params(13).Value = DumpSiteRatePerLoad

        params(14) = New SqlParameter("@TollPerLoad", SqlDbType.Decimal)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = TollPerLoad

        params(15) = New SqlParameter("@Quantity", SqlDbType.Decimal)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = Quantity


        params(16) = New SqlParameter("@UOM", SqlDbType.Decimal)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = UOM


        ' @Price is always sent as NULL, because no argument supplies it.
        params(17) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = System.DBNull.Value

        ' CartageTruckTypeID is sent under the name @MachineID, and a value of 0 or less becomes
        ' NULL.
        params(18) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(18).Direction = ParameterDirection.Input
        If (CartageTruckTypeID > 0) Then
            params(18).Value = CartageTruckTypeID
        Else
            params(18).Value = System.DBNull.Value
        End If

        ' DisposalSiteType, DisposalCustomerID and DisposalContactID also map 0 or less to NULL.
        params(19) = New SqlParameter("@DisposalSiteType", SqlDbType.SmallInt)
        params(19).Direction = ParameterDirection.Input
        If (DisposalSiteType > 0) Then
            params(19).Value = DisposalSiteType
        Else
            params(19).Value = System.DBNull.Value
        End If

        params(21) = New SqlParameter("@DisposalCustomerID", SqlDbType.Int)
        params(21).Direction = ParameterDirection.Input
        If (DisposalCustomerID > 0) Then
            params(21).Value = DisposalCustomerID
        Else
            params(21).Value = System.DBNull.Value
        End If


        params(22) = New SqlParameter("@DisposalContactID", SqlDbType.Int)
        params(22).Direction = ParameterDirection.Input
        If (DisposalContactID > 0) Then
            params(22).Value = DisposalContactID
        Else
            params(22).Value = System.DBNull.Value
        End If
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_Insert", params)

            ' This is read only after ExecuteScalar, because output values are filled in when the
            ' command runs. The Object value is converted to Integer for the ByRef argument.
            QuoteDetailID = params(7).Value

            ' The return value is always 0. The new ID reaches the caller only through
            ' QuoteDetailID.
            Return 0
        Catch ex As Exception
            Throw ex
        End Try

	End Function
								
    ''' <summary>
    ''' Updates counts and rates for a quote using an inline parameterised statement. When
    ''' isLoadingMachine is true, it changes only NumRequired on the EstimationQuote row for
    ''' QuoteID. When false, it sets NumRequired, DumpSiteID, BuyBackClientID and the three rates on
    ''' every EstimationQuoteDetail row that matches QuoteID, MachineID and MaterialTypeID, which
    ''' can be more than one row.
    ''' </summary>
    Public Shared Sub UpdateEstimationQuote_CreateJob(ByVal QuoteID As Integer, ByVal MachineID As Integer, ByVal MaterialTypeID As Integer, ByVal NumRequired As Integer, ByVal DumpSiteID As Integer, ByVal isLoadingMachine As Boolean, ByVal BuyBackClientID As Integer, ByVal QuoteRateCMTRS_Sell As Double, ByVal TruckRateCMTRS_PayRate As Double, ByVal DumpSiteRateCMTRS_BuyBack As Double)
        Dim params(8) As SqlParameter
        params(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID
        params(1) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID
        params(2) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        ' MachineID, MaterialTypeID and DumpSiteID are sent as given, so 0 stays 0 in this method.
        ' Under SQL equality, a MaterialTypeID of 0 matches only rows that store 0, not rows that
        ' hold NULL.
        params(2).Value = MaterialTypeID
        params(3) = New SqlParameter("@NumRequired", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = NumRequired
        params(4) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = DumpSiteID
        params(5) = New SqlParameter("@BuyBackClientID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        ' In this method only BuyBackClientID gets the rule that 0 or less becomes NULL.
        If BuyBackClientID > 0 Then params(5).Value = BuyBackClientID Else params(5).Value = System.DBNull.Value

        params(6) = New SqlParameter("@QuoteRateCMTRS", SqlDbType.Decimal)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = QuoteRateCMTRS_Sell

        params(7) = New SqlParameter("@TruckRateCMTRS", SqlDbType.Decimal)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = TruckRateCMTRS_PayRate

        params(8) = New SqlParameter("@DumpSiteRateCMTRS", SqlDbType.Decimal)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = DumpSiteRateCMTRS_BuyBack

        Dim sSQL As String = ""
        ' The loading-machine statement refers only to @NumRequired and @QuoteID. The other seven
        ' parameters are still attached to the command but are not used.
        If isLoadingMachine Then
            sSQL = "update EstimationQuote set NumRequired=@NumRequired where QuoteID=@QuoteID  "
        Else
            sSQL = "update EstimationQuoteDetail set NumRequired=@NumRequired, " & _
            " DumpSiteID=@DumpSiteID, BuyBackClientID=@BuyBackClientID, " & _
            " QuoteRateCMTRS=@QuoteRateCMTRS, TruckRateCMTRS=@TruckRateCMTRS, DumpSiteRateCMTRS=@DumpSiteRateCMTRS " & _
            " where QuoteID=@QuoteID and MachineID=@MachineID and MaterialTypeID=@MaterialTypeID"
        End If

        ' The scalar result is discarded. There is no Try block here, so any exception from the
        ' command reaches the caller directly.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sSQL, params)
        Return
    End Sub
    ' *************************************************************************
    '                       Public Properties
    ' *************************************************************************
    Public Property QuoteType() As Integer
        Get
            Return m_QuoteType
        End Get
        Set(ByVal value As Integer)
            m_QuoteType = value
        End Set
    End Property

    Public Property QuoteDetailID() As Integer
		Get
			Return  m_QuoteDetailID 
		End Get

		Set(ByVal Value As Integer)
			m_QuoteDetailID = Value
		End Set
	End Property
	
	Public Property QuoteID() As Integer
		Get
			Return  m_QuoteID 
		End Get

		Set(ByVal Value As Integer)
			m_QuoteID = Value
		End Set
	End Property
	
	Public Property AccessDetail() As String
		Get
			Return  m_AccessDetail 
		End Get

		Set(ByVal Value As String)
			m_AccessDetail = Value
		End Set
	End Property
	
	Public Property MaterialTypeID() As Integer
		Get
			Return  m_MaterialTypeID 
		End Get

		Set(ByVal Value As Integer)
			m_MaterialTypeID = Value
		End Set
	End Property
	
	Public Property AddressName() As String
		Get
			Return  m_AddressName 
		End Get

		Set(ByVal Value As String)
			m_AddressName = Value
		End Set
	End Property
	
	Public Property ToAddressID() As Long
		Get
			Return  m_ToAddressID 
		End Get

		Set(ByVal Value As Long)
			m_ToAddressID = Value
		End Set
	End Property
	
	Public Property DumpSiteID() As Integer
		Get
			Return  m_DumpSiteID 
		End Get

		Set(ByVal Value As Integer)
			m_DumpSiteID = Value
		End Set
	End Property

End Class
End Namespace
