' Maps an estimation-material table to and from objects through stored procedures, calling
' SqlHelper with Utils.ConnectionString. The DataRow constructor is the one path from query
' results into objects: the list and single-record selects both build their instances through it.
' Insert is Shared and takes its values as arguments rather than from an instance. It sends many
' more truck, toll, charge, load and float values than the class keeps, and it hands the new key
' back through a ByRef argument. The select and delete methods swallow exceptions and report
' failure as Nothing or -1, while insert lets the exception reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class EstimationMaterial

        ''' <summary>
        ''' Every field starts at zero or an empty string, and that is all the parameterless
        ''' constructor leaves behind. The DataRow constructor overwrites every field, and the long
        ''' constructor does too.
        ''' </summary>
        Private m_EstimationMaterialID As Integer = 0
        Private m_EstimationID As Integer = 0
        Private m_MaterialTypeID As Integer = 0
        Private m_Measurement As String = ""
        Private m_LoadUnload As Double = 0
        Private m_ReturnTrip As Double = 0
        Private m_TotalRunTime As Double = 0
        Private m_CalcNumLoadsDaily As Double = 0
        Private m_UseNumLoadsDaily As Double = 0
        Private m_Quantity As Double = 0
        ''' <summary>
        ''' LoadFrom and LoadTo are Long to match the BigInt parameters that insert sends for the
        ''' same values.
        ''' </summary>
        Private m_LoadFrom As Long = 0
        Private m_LoadTo As Long = 0
        ''' <summary>
        ''' This field has no initializer, but an Integer defaults to 0 in VB, so it starts out the
        ''' same as the others.
        ''' </summary>
        Private m_EstimationType As Integer
        ''' <summary>
        ''' Margin and the three fields after it are the only stored pricing values. The DataRow
        ''' constructor turns a null column into 0 for each of them.
        ''' </summary>
        Private m_Margin As Double = 0
        Private m_Margin_PerLoad As Double = 0
        Private m_Charge_Rate_Use_PerLoad As Double = 0
        Private m_Charge_Rate_Use As Double = 0

        ''' <summary>
        ''' Leaves every field at its default. Callers then fill the object through the properties.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copies each argument straight into its field with no validation. EstimationType comes
        ''' last in the argument list, even though its field is declared before Margin, so callers
        ''' must follow the parameter order, not the field order.
        ''' </summary>
        Public Sub New(ByVal EstimationMaterialID As Integer, ByVal EstimationID As Integer, ByVal MaterialTypeID As Integer, ByVal Measurement As String, _
        ByVal LoadUnload As Double, ByVal ReturnTrip As Double, ByVal TotalRunTime As Double, ByVal CalcNumLoadsDaily As Double, ByVal UseNumLoadsDaily As Double, ByVal Quantity As Double, ByVal LoadFrom As Long, ByVal LoadTo As Long, _
        ByVal Margin As Double, ByVal Margin_PerLoad As Double, ByVal Charge_Rate_Use_PerLoad As Double, ByVal Charge_Rate_Use As Double, ByVal EstimationType As Integer)
            m_EstimationMaterialID = EstimationMaterialID
            m_EstimationID = EstimationID
            m_MaterialTypeID = MaterialTypeID
            m_Measurement = Measurement
            m_LoadUnload = LoadUnload
            m_ReturnTrip = ReturnTrip
            m_TotalRunTime = TotalRunTime
            m_CalcNumLoadsDaily = CalcNumLoadsDaily
            m_UseNumLoadsDaily = UseNumLoadsDaily
            m_Quantity = Quantity
            m_LoadFrom = LoadFrom
            m_LoadTo = LoadTo
            m_Margin = Margin
            m_Margin_PerLoad = Margin_PerLoad
            m_Charge_Rate_Use_PerLoad = Charge_Rate_Use_PerLoad
            m_Charge_Rate_Use = Charge_Rate_Use
            m_EstimationType = EstimationType

        End Sub
        ''' <summary>
        ''' Builds an instance from one result row, looking each column up by name, so every column
        ''' named here must exist in the row's table. A missing column makes DataRow.Item throw.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            ' These twelve columns are assigned with implicit conversion and no null check. A
            ' DBNull in any of them makes the conversion throw, which stops the whole constructor.
            m_EstimationMaterialID = Data.Item("EstimationMaterialID")
            m_EstimationID = Data.Item("EstimationID")
            m_MaterialTypeID = Data.Item("MaterialTypeID")
            m_Measurement = Data.Item("Measurement")
            m_LoadUnload = Data.Item("LoadUnload")
            m_ReturnTrip = Data.Item("ReturnTrip")
            m_TotalRunTime = Data.Item("TotalRunTime")
            m_CalcNumLoadsDaily = Data.Item("CalcNumLoadsDaily")
            m_UseNumLoadsDaily = Data.Item("UseNumLoadsDaily")
            m_Quantity = Data.Item("Quantity")
            m_LoadFrom = Data.Item("LoadFrom")
            m_LoadTo = Data.Item("LoadTo")
            ' The last five columns are checked with IsDBNull and fall back to 0. A row where
            ' EstimationType or any margin or charge column is null still loads; for example, a
            ' null Margin gives Margin = 0.
            If Not IsDBNull(Data.Item("EstimationType")) Then
                m_EstimationType = Data.Item("EstimationType")
            Else
                m_EstimationType = 0
            End If
            If Not IsDBNull(Data.Item("Margin")) Then
                m_Margin = Data.Item("Margin")
            Else
                m_Margin = 0
            End If

            If Not IsDBNull(Data.Item("Margin_PerLoad")) Then
                m_Margin_PerLoad = Data.Item("Margin_PerLoad")
            Else
                m_Margin_PerLoad = 0
            End If

            If Not IsDBNull(Data.Item("Charge_Rate_Use_PerLoad")) Then
                m_Charge_Rate_Use_PerLoad = Data.Item("Charge_Rate_Use_PerLoad")
            Else
                m_Charge_Rate_Use_PerLoad = 0
            End If

            If Not IsDBNull(Data.Item("Charge_Rate_Use")) Then
                m_Charge_Rate_Use = Data.Item("Charge_Rate_Use")
            Else
                m_Charge_Rate_Use = 0
            End If


        End Sub

        ''' <summary>This method will select all of the objects from the database, and return them in a dataset</summary>
        Public Shared Function SelectAllEstimationMaterial() As DataSet
            ' Returns the raw DataSet from the select-all procedure. Any exception is discarded
            ' and Nothing is returned, so callers must check for Nothing before using the result.
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_SelectAll")
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>This method will select all of the objects from the database, and return them in a list</summary>
        Public Shared Function SelectAllAsListEstimationMaterial() As List(Of EstimationMaterial)
            ' The list is created before the Try so that an empty result set returns an empty
            ' list, not Nothing.
            Dim lst As New List(Of EstimationMaterial)()

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_SelectAll")
                ' Only the first table of the DataSet is read. Each row goes through the DataRow
                ' constructor, so the same column rules apply here.
                For Each dr As DataRow In ds.Tables(0).Rows
                    lst.Add(New EstimationMaterial(dr))
                Next
                ' This return is reached only if every row converts. If one row throws, the catch
                ' drops the partly built list and the method returns Nothing, never a partial
                ' list.
                Return lst
            Catch ex As Exception
            End Try
            Return Nothing
        End Function


        ''' <summary>This method will search for an object in the database and return it</summary>
        Public Shared Function SelectEstimationMaterial(ByVal EstimationMaterialID As Integer) As EstimationMaterial
            ' An array with upper bound 0 holds exactly one parameter.
            Dim params(0) As SqlParameter
            ' The key goes as a 4-byte Int input parameter matching the Integer argument.
            params(0) = New SqlParameter("@EstimationMaterialID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = EstimationMaterialID

            ' Nothing comes back in four cases: no DataSet, no tables, no rows, or any exception.
            ' Callers cannot tell "not found" from "failed".
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_Select", params)
                If ds Is Nothing Then
                    Return Nothing
                End If
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                ' If the procedure returns more than one row, only the first is used and the rest
                ' are ignored.
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
                ' The object is built through the DataRow constructor, so a null in an unguarded
                ' column makes this throw, and the catch then returns Nothing.
                Return New EstimationMaterial(ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>This method will delete an object in the database</summary>
        Public Shared Function DeleteEstimationMaterial(ByVal EstimationMaterialID As Integer) As Integer
            ' Deletes by key using the same single Int parameter as the select.
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@EstimationMaterialID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = EstimationMaterialID

            Try
                ' ExecuteScalar's result is discarded. The outcome depends only on whether an
                ' exception occurs, so 0 comes back even when no row had the given key.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_Delete", params)
                Return 0
            Catch ex As Exception
            End Try
            ' Reached only through the empty catch, so -1 means the call threw. The exception
            ' itself is lost.
            Return -1
        End Function

        ''' <summary> This method will insert this object into the database, and then pass back a populated instance</summary>
        Public Shared Function InsertEstimationMaterial(
            ByVal EstimationID As Long, _
            ByVal MaterialTypeID As Long, _
            ByVal Measurement As String, _
            ByVal LoadUnload As Double, _
            ByVal ReturnTrip As Double, _
            ByVal TotalRunTime As Double, _
            ByVal CalcNumLoadsDaily As Double, _
            ByVal UseNumLoadsDaily As Double, _
            ByVal Quantity As Double, _
            ByVal LoadFrom As Long, _
            ByVal LoadTo As Long, _
            ByRef EstimationMaterialID As Integer, _
            ByVal Truck_Perday As Double, _
            ByVal Truck_CMTRPerDay As Double, _
            ByVal Truck_NoOfLoadPerDay As Double, _
            ByVal Truck_NoOfLoadPerDay_Use As Double, _
            ByVal Truck_NoOfTruckRequired As Double, _
            ByVal Truck_NoOfTruckRequired_Use As Double, _
            ByVal Truck_CartageCostCMTR As Double, _
            ByVal Truck_CartageCostPerLoad As Double, _
            ByVal Other_Toll_CMTRS As Double, _
            ByVal Other_Toll_PerLoad As Double, _
            ByVal Other_PayCost_Rate As Double, _
            ByVal Other_PayCost_Rate_PerLoad As Double, _
            ByVal Other_Charge_Rate As Double, _
            ByVal Other_Charge_Rate_PerLoad As Double, _
            ByVal DisposalRate As Double, _
            ByVal BuyBackRate As Double, _
            ByVal Margin As Double, _
            ByVal Margin_PerLoad As Double, _
            ByVal Charge_Rate_Use_PerLoad As Double, _
            ByVal Charge_Rate_Use As Double, _
            ByVal Load_Estimation_CMTRS As Double, _
            ByVal Load_CostPerHour As Double, _
            ByVal Load_NoOfHour As Double, _
            ByVal Load_NoOfDay As Double, _
            ByVal Load_CMTRS As Double, _
            ByVal Load_perLoad As Double, _
            ByVal Load_NoOfFloat As Double, _
            ByVal Load_Float_CMTRS As Double, _
            ByVal Load_Float_perLoad As Double, _
            ByVal Load_FloatRate As Double, _
            ByVal EstimationType As Integer, _
            ByVal QuantityUnit As Integer, _
            ByVal CartageTruckTypeID As Integer) As Integer
            ' Upper bound 44 gives 45 parameters, indices 0 to 44. SQL Server binds
            ' stored-procedure parameters by name, so the names must match the procedure, while
            ' the array order only has to stay consistent with the indices used below.
            Dim params(44) As SqlParameter
            ' EstimationID and MaterialTypeID arrive as Long but are sent as 4-byte Int
            ' parameters. Their values must fit the Int32 range, or setting up the command fails
            ' when it executes.
            params(0) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = EstimationID

            params(1) = New SqlParameter("@MaterialTypeID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MaterialTypeID

            ' Measurement is sent as VarChar with size 20, which is the length this parameter
            ' declares for the value.
            params(2) = New SqlParameter("@Measurement", SqlDbType.VarChar, 20)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = Measurement

            ' These seven timing and quantity values are Doubles sent as Decimal parameters, so
            ' SqlClient converts them when the command runs.
            params(3) = New SqlParameter("@LoadUnload", SqlDbType.Decimal, 5)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = LoadUnload

            params(4) = New SqlParameter("@ReturnTrip", SqlDbType.Decimal, 5)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = ReturnTrip

            params(5) = New SqlParameter("@TotalRunTime", SqlDbType.Decimal, 5)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = TotalRunTime

            params(6) = New SqlParameter("@CalcNumLoadsDaily", SqlDbType.Decimal, 5)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = CalcNumLoadsDaily

            params(7) = New SqlParameter("@UseNumLoadsDaily", SqlDbType.Decimal, 5)
            params(7).Direction = ParameterDirection.Input
            params(7).Value = UseNumLoadsDaily

            params(8) = New SqlParameter("@Quantity", SqlDbType.Decimal, 5)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = Quantity

            params(9) = New SqlParameter("@LoadFrom", SqlDbType.BigInt, 8)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = LoadFrom

            params(10) = New SqlParameter("@LoadTo", SqlDbType.BigInt, 8)
            params(10).Direction = ParameterDirection.Input
            params(10).Value = LoadTo

            ' This is the only parameter that is not input-only. The caller's current
            ' EstimationMaterialID goes in, and whatever the procedure leaves in it is read back
            ' after execution.
            params(11) = New SqlParameter("@EstimationMaterialID", SqlDbType.Int, 4)
            params(11).Direction = ParameterDirection.InputOutput
            params(11).Value = EstimationMaterialID

            ' Parameters 12 through 41 carry truck, toll, pay, charge, margin and load values as
            ' Decimal with no size given. None of them except Margin, Margin_PerLoad and the two
            ' Charge_Rate_Use values has a field in this class, so they are written but never read
            ' back by this class.
            params(12) = New SqlParameter("@Truck_Perday", SqlDbType.Decimal)
            params(12).Direction = ParameterDirection.Input
            params(12).Value = Truck_Perday

            params(13) = New SqlParameter("@Truck_CMTRPerDay", SqlDbType.Decimal)
            params(13).Direction = ParameterDirection.Input
            params(13).Value = Truck_CMTRPerDay

            params(14) = New SqlParameter("@Truck_NoOfLoadPerDay", SqlDbType.Decimal)
            params(14).Direction = ParameterDirection.Input
            params(14).Value = Truck_NoOfLoadPerDay

            params(15) = New SqlParameter("@Truck_NoOfLoadPerDay_Use", SqlDbType.Decimal)
            params(15).Direction = ParameterDirection.Input
            params(15).Value = Truck_NoOfLoadPerDay_Use

            params(16) = New SqlParameter("@Truck_NoOfTruckRequired", SqlDbType.Decimal)
            params(16).Direction = ParameterDirection.Input
            params(16).Value = Truck_NoOfTruckRequired

            params(17) = New SqlParameter("@Truck_NoOfTruckRequired_Use", SqlDbType.Decimal)
            params(17).Direction = ParameterDirection.Input
            params(17).Value = Truck_NoOfTruckRequired_Use

            params(18) = New SqlParameter("@Truck_CartageCostCMTR", SqlDbType.Decimal)
            params(18).Direction = ParameterDirection.Input
            params(18).Value = Truck_CartageCostCMTR

            params(19) = New SqlParameter("@Truck_CartageCostPerLoad", SqlDbType.Decimal)
            params(19).Direction = ParameterDirection.Input
            params(19).Value = Truck_CartageCostPerLoad

            params(20) = New SqlParameter("@Other_Toll_CMTRS", SqlDbType.Decimal)
            params(20).Direction = ParameterDirection.Input
            params(20).Value = Other_Toll_CMTRS

            params(21) = New SqlParameter("@Other_Toll_PerLoad", SqlDbType.Decimal)
            params(21).Direction = ParameterDirection.Input
            params(21).Value = Other_Toll_PerLoad

            params(22) = New SqlParameter("@Other_PayCost_Rate", SqlDbType.Decimal)
            params(22).Direction = ParameterDirection.Input
            params(22).Value = Other_PayCost_Rate

            params(23) = New SqlParameter("@Other_PayCost_Rate_PerLoad", SqlDbType.Decimal)
            params(23).Direction = ParameterDirection.Input
            params(23).Value = Other_PayCost_Rate_PerLoad

            params(24) = New SqlParameter("@Other_Charge_Rate", SqlDbType.Decimal)
            params(24).Direction = ParameterDirection.Input
            params(24).Value = Other_Charge_Rate

            params(25) = New SqlParameter("@Other_Charge_Rate_PerLoad", SqlDbType.Decimal)
            params(25).Direction = ParameterDirection.Input
            params(25).Value = Other_Charge_Rate_PerLoad

            params(26) = New SqlParameter("@DisposalRate", SqlDbType.Decimal)
            params(26).Direction = ParameterDirection.Input
            params(26).Value = DisposalRate

            params(27) = New SqlParameter("@BuyBackRate", SqlDbType.Decimal)
            params(27).Direction = ParameterDirection.Input
            params(27).Value = BuyBackRate

            params(28) = New SqlParameter("@Margin", SqlDbType.Decimal)
            params(28).Direction = ParameterDirection.Input
            params(28).Value = Margin

            params(29) = New SqlParameter("@Margin_PerLoad", SqlDbType.Decimal)
            params(29).Direction = ParameterDirection.Input
            params(29).Value = Margin_PerLoad

            params(30) = New SqlParameter("@Charge_Rate_Use_PerLoad", SqlDbType.Decimal)
            params(30).Direction = ParameterDirection.Input
            params(30).Value = Charge_Rate_Use_PerLoad

            params(31) = New SqlParameter("@Charge_Rate_Use", SqlDbType.Decimal)
            params(31).Direction = ParameterDirection.Input
            params(31).Value = Charge_Rate_Use

            params(32) = New SqlParameter("@Load_Estimation_CMTRS", SqlDbType.Decimal)
            params(32).Direction = ParameterDirection.Input
            params(32).Value = Load_Estimation_CMTRS

            params(33) = New SqlParameter("@Load_CostPerHour", SqlDbType.Decimal)
            params(33).Direction = ParameterDirection.Input
            params(33).Value = Load_CostPerHour

            params(34) = New SqlParameter("@Load_NoOfHour", SqlDbType.Decimal)
            params(34).Direction = ParameterDirection.Input
            params(34).Value = Load_NoOfHour

            params(35) = New SqlParameter("@Load_NoOfDay", SqlDbType.Decimal)
            params(35).Direction = ParameterDirection.Input
            params(35).Value = Load_NoOfDay

            params(36) = New SqlParameter("@Load_CMTRS", SqlDbType.Decimal)
            params(36).Direction = ParameterDirection.Input
            params(36).Value = Load_CMTRS

            params(37) = New SqlParameter("@Load_perLoad", SqlDbType.Decimal)
            params(37).Direction = ParameterDirection.Input
            params(37).Value = Load_perLoad

            params(38) = New SqlParameter("@Load_NoOfFloat", SqlDbType.Decimal)
            params(38).Direction = ParameterDirection.Input
            params(38).Value = Load_NoOfFloat

            params(39) = New SqlParameter("@Load_Float_CMTRS", SqlDbType.Decimal)
            params(39).Direction = ParameterDirection.Input
            params(39).Value = Load_Float_CMTRS

            params(40) = New SqlParameter("@Load_Float_perLoad", SqlDbType.Decimal)
            params(40).Direction = ParameterDirection.Input
            params(40).Value = Load_Float_perLoad

            params(41) = New SqlParameter("@Load_FloatRate", SqlDbType.Decimal)
            params(41).Direction = ParameterDirection.Input
            params(41).Value = Load_FloatRate

            ' EstimationType and QuantityUnit are Integer arguments sent as SmallInt, so their
            ' values must lie between -32768 and 32767.
            params(42) = New SqlParameter("@EstimationType", SqlDbType.SmallInt)
            params(42).Direction = ParameterDirection.Input
            params(42).Value = EstimationType

            params(43) = New SqlParameter("@QuantityUnit", SqlDbType.SmallInt)
            params(43).Direction = ParameterDirection.Input
            params(43).Value = QuantityUnit

            params(44) = New SqlParameter("@CartageTruckTypeID", SqlDbType.Int)
            params(44).Direction = ParameterDirection.Input
            ' A positive truck type id is sent as is; zero or a negative value is sent as DBNull.
            ' For example, 0 stores NULL and 3 stores 3, so callers pass 0 for "no truck type".
            If CartageTruckTypeID > 0 Then
                params(44).Value = CartageTruckTypeID
            Else
                params(44).Value = DBNull.Value
            End If

            ' Unlike the other methods, this one rethrows, so callers must handle database errors
            ' themselves. When it returns, the value is always 0.
            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationMaterial_Insert", params)
                ' The output value can be read only after the command has run, which is why this
                ' line follows the ExecuteScalar call. It is converted implicitly to Integer, so a
                ' DBNull here throws and the catch rethrows it.
                EstimationMaterialID = params(11).Value
                Return 0
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' This property and the ones below read and write their backing fields with no checks and
        ''' no database access. Changing them does not persist anything; saving goes through
        ''' InsertEstimationMaterial with the values passed as arguments.
        ''' </summary>
        Public Property EstimationType() As Integer
            Get
                Return m_EstimationType
            End Get
            Set(ByVal Value As Integer)
                m_EstimationType = Value
            End Set
        End Property
        ''' <summary>
        ''' On loaded objects this holds the row's key. For new rows the key comes back through the
        ''' ByRef argument of InsertEstimationMaterial, not through this property.
        ''' </summary>
        Public Property EstimationMaterialID() As Integer
            Get
                Return m_EstimationMaterialID
            End Get
            Set(ByVal Value As Integer)
                m_EstimationMaterialID = Value
            End Set
        End Property

        ''' <summary>
        ''' Integer here, while insert accepts the same value as Long.
        ''' </summary>
        Public Property EstimationID() As Integer
            Get
                Return m_EstimationID
            End Get
            Set(ByVal Value As Integer)
                m_EstimationID = Value
            End Set
        End Property

        Public Property MaterialTypeID() As Integer
            Get
                Return m_MaterialTypeID
            End Get
            Set(ByVal Value As Integer)
                m_MaterialTypeID = Value
            End Set
        End Property

        ''' <summary>
        ''' Comes straight from the row's Measurement column; the parameterless constructor leaves
        ''' it as an empty string.
        ''' </summary>
        Public Property Measurement() As String
            Get
                Return m_Measurement
            End Get
            Set(ByVal Value As String)
                m_Measurement = Value
            End Set
        End Property

        Public Property LoadUnload() As Double
            Get
                Return m_LoadUnload
            End Get
            Set(ByVal Value As Double)
                m_LoadUnload = Value
            End Set
        End Property

        Public Property ReturnTrip() As Double
            Get
                Return m_ReturnTrip
            End Get
            Set(ByVal Value As Double)
                m_ReturnTrip = Value
            End Set
        End Property

        Public Property TotalRunTime() As Double
            Get
                Return m_TotalRunTime
            End Get
            Set(ByVal Value As Double)
                m_TotalRunTime = Value
            End Set
        End Property

        ''' <summary>
        ''' Kept alongside UseNumLoadsDaily as a separate value; neither is derived from the other
        ''' anywhere in this class.
        ''' </summary>
        Public Property CalcNumLoadsDaily() As Double
            Get
                Return m_CalcNumLoadsDaily
            End Get
            Set(ByVal Value As Double)
                m_CalcNumLoadsDaily = Value
            End Set
        End Property

        Public Property UseNumLoadsDaily() As Double
            Get
                Return m_UseNumLoadsDaily
            End Get
            Set(ByVal Value As Double)
                m_UseNumLoadsDaily = Value
            End Set
        End Property

        Public Property Quantity() As Double
            Get
                Return m_Quantity
            End Get
            Set(ByVal Value As Double)
                m_Quantity = Value
            End Set
        End Property

        ''' <summary>
        ''' Long, matching the BigInt column; the DataRow constructor loads it without a null check.
        ''' </summary>
        Public Property LoadFrom() As Long
            Get
                Return m_LoadFrom
            End Get
            Set(ByVal Value As Long)
                m_LoadFrom = Value
            End Set
        End Property

        Public Property LoadTo() As Long
            Get
                Return m_LoadTo
            End Get
            Set(ByVal Value As Long)
                m_LoadTo = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 both when the row's Margin column was null and when no value was ever set.
        ''' </summary>
        Public Property Margin() As Double
            Get
                Return m_Margin
            End Get
            Set(ByVal Value As Double)
                m_Margin = Value
            End Set
        End Property

        ''' <summary>
        ''' Like Margin, this is 0 when its column was null in the loaded row.
        ''' </summary>
        Public Property Charge_Rate_Use_PerLoad() As Double
            Get
                Return m_Charge_Rate_Use_PerLoad
            End Get
            Set(ByVal Value As Double)
                m_Charge_Rate_Use_PerLoad = Value
            End Set
        End Property

        ''' <summary>
        ''' Like Margin, this is 0 when its column was null in the loaded row.
        ''' </summary>
        Public Property Charge_Rate_Use() As Double
            Get
                Return m_Charge_Rate_Use
            End Get
            Set(ByVal Value As Double)
                m_Charge_Rate_Use = Value
            End Set
        End Property

    End Class

End Namespace
