' Data-access helpers that read price list items, supplier rates and fuel levy figures through
' stored procedures, and read or change country records that carry a currency symbol and tax name.
' Each shared method builds an array of SqlParameter values, hands it to SqlHelper with
' ConnectionString, and turns the result into a list, a DataSet, a DataTable, a single DataRow, a
' FuelLevyPrice or a Country. getItemPrice and getTransportationPrices call the same procedure and
' differ in the @mode value they send. The default country is held by an isDefault flag in the
' Country table; getDefaultCountry reads it and, when no row is flagged, tries to flag one before
' falling back to an unsaved object.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports System.Math

Namespace DAL
	''' <summary>
	''' Shared query methods for price list items and their pricing; the class keeps no state of its
	''' own.
	''' </summary>
	Public Class PriceListItemExtended
		''' <summary>
		''' Every member has a distinct negative value from -1 to -12, and declaration order does
		''' not follow the values (PickUp is -3 yet listed before Delivery at -2), so compare
		''' members by value.
		''' </summary>
		Public Enum AttachmentIDType
			PickUp = -3
			Delivery = -2
			BasePrice = -1
			Dogman = -4
			MinimumOnsite = -5
			Overtime = -6
			Night = -7
			EstablishmentDisestablishment = -8
			CounterWeightTrailer = -9
			MinimumHire = -10
			Travel = -11
            TravelOvertime = -12
        End Enum

		''' <summary>Retrieves all PriceListItem objects.</summary>
		''' <returns>
		''' This method retrieves all PriceListItem objects.
		''' </returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function SelectAllPriceListItemsByMachineIDAndPriceListID(ByVal machineID As Integer, ByVal priceListID As Integer) As List(Of PriceListItem)

			' Filled row by row from the first result table, and left empty when the procedure
			' returns nothing or no rows.
			Dim List As New List(Of PriceListItem)()
			' An upper bound of 1 gives two slots, one for each input.
			Dim arParams(1) As SqlParameter
			arParams(0) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
			arParams(0).Direction = ParameterDirection.Input
			arParams(0).Value = machineID
			arParams(1) = New SqlParameter("@PriceListID", SqlDbType.Int, 4)
			arParams(1).Direction = ParameterDirection.Input
			arParams(1).Value = priceListID

			Try

				Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_SelectAll_By_MachineIDAndPriceListID", arParams)
					' An empty list, not Nothing, comes back for a missing DataSet, no tables or
					' zero rows, so callers can iterate without a null check.
					If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return List

					For Each row As DataRow In ds.Tables(0).Rows
						' Each row becomes a PriceListItem through its DataRow constructor, kept
						' in the order the procedure returned the rows.
						List.Add(New PriceListItem(row))
					Next row
				End Using

                ' A caught error is logged and rethrown, so no partial list is returned.
                Return List
            Catch ex As Exception
				'trace Error here
				Call LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
				' Throw with no argument rethrows after logging and keeps the original stack
				' trace.
				Throw
			End Try
		End Function

		''' <summary>
		''' Returns the procedure's whole DataSet with no mapping to PriceListItem objects; the Try
		''' block does nothing beyond rethrowing.
		''' </summary>
		Public Shared Function SelectPriceListItemsByPriceListID(ByVal PriceListID As Integer) As DataSet

			Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@PriceListID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = PriceListID

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PriceListItem_Select_By_PriceListID", arParams)
            Catch ex As Exception
                'trace Error here
                Throw ex
            End Try


        End Function

        Public Shared Function getTransportationPrices(PriceListID As Integer, MachineID As Integer) As DataTable
            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "transportation_prices"

            arParams(1) = New SqlParameter("@PriceListID", SqlDbType.Int, 0)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = PriceListID

            arParams(2) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = MachineID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierRate", arParams).Tables(0)

        End Function

        Public Shared Function getItemPrice(priceListId As Integer,
                                            SupplierID As Integer,
                                            machineId As Integer,
                                            SupplierMachineID As Integer,
                                            AttachmentID As Integer,
                                            CustomerID As Integer,
                                            TollId As Integer,
                                            PriceListMiscId As Integer,
                                            DumpSiteMaterialID As Integer,
                                            mode As String, BookingId As Integer) As DataRow
            ' An upper bound of 10 gives eleven parameters, indexes 0 to 10, each filled below.
            Dim arParams(10) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = mode

            arParams(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = SupplierID

            arParams(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = SupplierMachineID

            arParams(3) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = machineId

            arParams(4) = New SqlParameter("@PriceListId", SqlDbType.Int, 0)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = priceListId

            arParams(5) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = AttachmentID

            arParams(6) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = CustomerID

            arParams(7) = New SqlParameter("@TollId", SqlDbType.Int, 0)
            arParams(7).Direction = ParameterDirection.Input
            arParams(7).Value = TollId

            arParams(8) = New SqlParameter("@PriceListMiscId", SqlDbType.Int, 0)
            arParams(8).Direction = ParameterDirection.Input
            arParams(8).Value = PriceListMiscId

            arParams(9) = New SqlParameter("@DumpsiteMaterialId", SqlDbType.Int, 0)
            arParams(9).Direction = ParameterDirection.Input
            arParams(9).Value = DumpSiteMaterialID

            arParams(10) = New SqlParameter("@BookingId", SqlDbType.Int, 0)
            arParams(10).Direction = ParameterDirection.Input
            arParams(10).Value = BookingId


            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierRate", arParams)
            ' Rows after the first are ignored, and zero tables or zero rows give Nothing, which
            ' callers must check before reading columns.
            If (ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Runs spFuelLevy for a booking, supplier and machine, then reads its five output
        ''' parameters into a FuelLevyPrice; no result set is read.
        ''' </summary>
        Public Shared Function getFuelLevyPrice(BookingId As Integer, SupplierId As Integer, machineId As Integer) As FuelLevyPrice
            ' Eight slots: three inputs followed by five outputs at indexes 3 to 7, which the
            ' return statement reads back by those same indexes.
            Dim arParams(7) As SqlParameter
            arParams(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingId

            arParams(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = SupplierId

            arParams(2) = New SqlParameter("@MachineId", SqlDbType.Int, 0)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = machineId

            ' Output values can be read only after ExecuteNonQuery returns; the initial 0 is
            ' replaced by whatever the procedure assigns.
            arParams(3) = New SqlParameter("@discount_percent", SqlDbType.Float, 0)
            arParams(3).Direction = ParameterDirection.Output
            arParams(3).Value = 0

            arParams(4) = New SqlParameter("@payRate_orignal", SqlDbType.Float, 0)
            arParams(4).Direction = ParameterDirection.Output
            arParams(4).Value = 0

            arParams(5) = New SqlParameter("@payRate_after_discount", SqlDbType.Float, 0)
            arParams(5).Direction = ParameterDirection.Output
            arParams(5).Value = 0

            arParams(6) = New SqlParameter("@chargeRate_orignal", SqlDbType.Float, 0)
            arParams(6).Direction = ParameterDirection.Output
            arParams(6).Value = 0

            arParams(7) = New SqlParameter("@chargeRate_after_discount", SqlDbType.Float, 0)
            arParams(7).Direction = ParameterDirection.Output
            arParams(7).Value = 0

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spFuelLevy", arParams)

            ' CDec converts each float output into its Decimal property, so a NULL left in any
            ' output would not convert; the procedure is expected to set all five.
            Return New FuelLevyPrice() With {
                .discountPercent = CDec(arParams(3).Value),
                .payRate_orignal = CDec(arParams(4).Value),
                .payRate_after_discount = CDec(arParams(5).Value),
                .chargeRate_orignal = CDec(arParams(6).Value),
                .chargeRate_after_discount = CDec(arParams(7).Value)
            }
        End Function

    End Class

    ''' <summary>
    ''' Plain holder for the five fuel levy figures filled by getFuelLevyPrice; the property names
    ''' mirror the procedure's output parameter names.
    ''' </summary>
    Public Class FuelLevyPrice

        Public Property payRate_orignal As Decimal
        Public Property payRate_after_discount As Decimal
        Public Property chargeRate_orignal As Decimal
        Public Property chargeRate_after_discount As Decimal
        Public Property discountPercent As Decimal
    End Class

    ''' <summary>
    ''' A country row with its currency symbol and tax name, plus shared methods that read countries
    ''' and move the isDefault flag.
    ''' </summary>
    Public Class Country


        ''' <summary>
        ''' Leaves CountryID at 0 and every text field empty; getDefaultCountry starts from this to
        ''' build its unsaved fallback.
        ''' </summary>
        Public Sub New()
            m_CountryID = 0
            m_CountryName = ""
            m_CurrencySymbol = ""
            m_TaxName = ""

        End Sub
        ''' <summary>Value for CountryID.</summary>
        Private m_CountryID As Integer = 0

        ''' <summary>Value for CountryName.</summary>
        Private m_CountryName As String = ""
        ''' <summary>Value for CurrencySymbol.</summary>
        Private m_CurrencySymbol As String = ""
        ''' <summary>Value for TaxName.</summary>
        Private m_TaxName As String = ""


        ''' <summary>
        ''' CountryID and CountryName must be present and non-null, since CType on DBNull throws;
        ''' currency and taxname are optional and fall back to "$" and "GST" when the column is
        ''' absent or null.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)

            m_CountryID = CType(Data("CountryID"), Integer)
            m_CountryName = CType(Data("CountryName"), String)
            If Data.Table.Columns.Contains("currency") AndAlso Not DBNull.Value.Equals(Data("currency")) Then
                m_CurrencySymbol = CType(Data("currency"), String)
            Else
                m_CurrencySymbol = "$"
            End If
            If Data.Table.Columns.Contains("taxname") AndAlso Not DBNull.Value.Equals(Data("taxname")) Then
                m_TaxName = CType(Data("taxname"), String)
            Else
                m_TaxName = "GST"
            End If


        End Sub

        ''' <summary>
        ''' Runs with no parameters and hands back the raw DataSet.
        ''' </summary>
        Public Shared Function SelectAllCountry() As DataSet
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Country_SelectAll", Nothing)
        End Function
        ''' <summary>
        ''' Goes through getDefaultCountry, so it may update the Country table when no row is
        ''' flagged; the unsaved fallback yields 0.
        ''' </summary>
        Public Shared Function getDefaultCountryID() As Integer
            Return getDefaultCountry().CountryID
        End Function

        Public Shared Function SelectCountry(ByVal CountryID As Integer) As Country
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@CountryID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = CountryID


            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Country_Select", arParams)

            ' Gives Nothing when no row matches the id, and otherwise a Country built from the
            ' first row.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return New Country(ds.Tables(0).Rows(0))
            Else
                Return Nothing
            End If

        End Function

        Public Shared Function getCountryByCountryName(ByVal countryName As String) As Country
            Dim ds As DataSet
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@countryName", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = countryName
            ' The name is bound as a parameter, not joined into the SQL text, and only the first
            ' matching row is used.
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Country where CountryName=@CountryName", arParams)
            If ds.Tables(0).Rows.Count > 0 Then
                Return New Country(ds.Tables(0).Rows(0))
            Else
                Return Nothing
            End If

        End Function

        Public Shared Function getDefaultCountry() As Country
            Dim ds As DataSet
            ' When more than one row is flagged, the first row returned is used.
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Country where isDefault=1")
            If ds.Tables(0).Rows.Count > 0 Then
                Return New Country(ds.Tables(0).Rows(0))
            Else
                ' if default not found sets Australia ad Default
                setDefaultCountryByCountryName("Australia")
                ' This reread still finds nothing when no row is named Australia, because the
                ' update then leaves every row's flag cleared.
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Country where isDefault=1")
                If ds.Tables(0).Rows.Count > 0 Then
                    Return New Country(ds.Tables(0).Rows(0))
                Else
                    ' Built in memory only and never saved: CountryID stays 0, and CountryName is
                    ' the short form AU, not a stored name.
                    Dim cl As New Country()
                    cl.CountryName = "AU"
                    cl.CurrencySymbol = "$"
                    cl.TaxName = "GST"
                    Return cl
                End If
            End If
        End Function
        ''' <summary>
        ''' Clears the flag on every row with another name, then sets it on rows with this name; if
        ''' no row matches, no row is left flagged, and getDefaultCountry then uses its fallback.
        ''' </summary>
        Public Shared Sub setDefaultCountryByCountryName(ByVal CountryName As String)
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@CountryName", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = CountryName
            ' The ExecuteScalar result is ignored; the call only runs the update, and both
            ' statements reuse the same parameter array.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Update [Country] set isDefault=0 where CountryName<>@CountryName", arParams)
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Update [Country] set isDefault=1 where CountryName=@CountryName", arParams)
        End Sub
        ''' <summary>
        ''' Works the same two-step way as the name version but keys on the id; an id with no row
        ''' clears every flag.
        ''' </summary>
        Public Shared Sub setDefaultCountry(ByVal CountryID As Integer)
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@CountryID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = CountryID
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Update [Country] set isDefault=0 where CountryID<>@CountryID", arParams)
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Update [Country] set isDefault=1 where CountryID=@CountryID", arParams)
        End Sub
        Public Property CountryID() As Integer
            Get
                Return m_CountryID
            End Get
            Set
                m_CountryID = Value
            End Set
        End Property
        Public Property CountryName() As String
            Get
                Return m_CountryName
            End Get
            Set
                m_CountryName = Value
            End Set
        End Property
        Public Property CurrencySymbol() As String
            Get
                Return m_CurrencySymbol
            End Get
            Set
                m_CurrencySymbol = Value
            End Set
        End Property
        Public Property TaxName() As String
            Get
                Return m_TaxName
            End Get
            Set
                m_TaxName = Value
            End Set
        End Property

    End Class


End Namespace
