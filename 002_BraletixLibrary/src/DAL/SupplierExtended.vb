' Supplier data access as a set of stateless shared helpers. Each method builds its own
' SqlParameter array, runs one command through SqlHelper against ConnectionString, and hands back
' a DataTable, DataSet, scalar or Supplier object. Most calls go to stored procedures; a few send
' inline SQL. The only shared state is the cached list of Supplier properties behind
' SupplierFields. Error handling differs from method to method: some log and return Nothing or 0,
' some log and rethrow, and some let exceptions reach the caller, so check each method before
' relying on its failure result.
#Region "Imports"
Imports Braletix.Library.Errors

Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Reflection

#End Region

Namespace DAL

    ''' <summary>
    ''' All members are Shared and no instance is ever needed; apart from the property cache,
    ''' nothing is kept between calls, so the methods can be called in any order.
    ''' </summary>
    Public Class SupplierExtended

        ''' <summary>
        ''' Filled lazily on the first read of SupplierFields and reused after that. It stays
        ''' Nothing until that first read, and it also stays Nothing if reflection fails.
        ''' </summary>
        Private Shared m_Properties As List(Of PropertyInfo)

        ''' <summary>
        ''' The flag goes to the report procedure as a bit. Only the first result table is returned,
        ''' so any further result sets from the procedure are dropped.
        ''' </summary>
        Public Shared Function rptSupplierList(ByVal IncludeNoDisplay As Boolean) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@IncludeNoDisplay", SqlDbType.Bit)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = IncludeNoDisplay
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptSupplierList", params).Tables(0)
        End Function

        Public Shared Function isSupplierHasNotes(ByVal SupplierID As Long) As Boolean
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "has_note"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Runs the "can_delete" mode with ExecuteNonQuery and ignores the result, so this Sub
        ''' returns nothing. Any refusal can only reach the caller as an exception raised by the
        ''' procedure.
        ''' </summary>
        Public Shared Sub canDelete(ByVal SupplierID As Long)
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "can_delete"
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params)
        End Sub

        Public Shared Function getAllSuppliers(ByVal SupplierID As Long) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "list"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0)
        End Function

        ''' <summary>
        ''' Same shape as getAllSuppliers, but with mode "active_suppliers". Only the first result
        ''' table is returned.
        ''' </summary>
        Public Shared Function getActiveSuppliers(ByVal SupplierID As Long) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "active_suppliers"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0)
        End Function

        ''' <summary>
        ''' Inline SQL with ISNULL, so a supplier whose type is NULL gives 0. An ID with no matching
        ''' row also gives 0, so callers cannot tell "no type" from "no supplier".
        ''' </summary>
        Public Shared Function getSupplierTypeID(ByVal SupplierID As Long) As Integer
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select isnull(supplierTypeId,0) as supplierTypeId from Supplier where SupplierID=@SupplierID", params)
            If ds.Tables(0).Rows.Count > 0 Then
                ' CInt works here because ISNULL ensures the column is never DBNull for a row that
                ' exists.
                Return CInt(ds.Tables(0).Rows(0)("supplierTypeId"))
            Else
                Return 0
            End If
        End Function

        Public Shared Function getSupplierAssetTypes(ByVal SupplierID As Long) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "supplier_asset_types"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0)
        End Function

        Public Shared Function getSupplierNotes(ByVal SupplierID As Long, Optional ByVal SupplierNoteID As Long = 0) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierNoteID
            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "notes"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0)
        End Function

        ''' <summary>
        ''' MachineIDs is passed as one VarChar string, not as a table. The procedure is responsible
        ''' for splitting it. SupplierMachineID defaults to 0 when a single asset is not being asked
        ''' for.
        ''' </summary>
        Public Shared Function getSupplierAssets(ByVal SupplierID As Long, ByVal MachineIDs As String, ByVal IncludeOutOfService As Boolean, Optional ByVal SupplierMachineID As Long = 0) As DataTable
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierMachineID
            params(2) = New SqlParameter("@SelectedMachineIDs", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = MachineIDs
            params(3) = New SqlParameter("@IncludeOutOfService", SqlDbType.Bit)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = IncludeOutOfService
            params(4) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = "assets"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params).Tables(0)
        End Function

#Region "Supplier Fields "
        ''' <summary>
        ''' Built lazily with reflection from a new Supplier instance, then cached in m_Properties
        ''' for every later caller. Any exception is swallowed, and the property then returns
        ''' Nothing instead of a list.
        ''' </summary>
        Public Shared ReadOnly Property SupplierFields()
            Get
                Try
                    If m_Properties Is Nothing Then
                        Dim newSupplier As Supplier = New Supplier
                        ' GetProperties with no flags returns only public properties, both
                        ' instance and shared, so private ones never appear in the cached list.
                        Dim properties() As PropertyInfo = newSupplier.GetType().GetProperties()
                        If Not properties Is Nothing Then
                            m_Properties = New List(Of PropertyInfo)
                            For Each item As PropertyInfo In properties
                                ' Each item returned by GetProperties already reports MemberType
                                ' Property, so this check keeps every element.
                                If item.MemberType = MemberTypes.Property Then
                                    m_Properties.Add(item)
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                End Try
                Return m_Properties
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Compares Name exactly through a parameter. When several rows share the name, only the
        ''' first one the query returns becomes the Supplier; no rows gives Nothing.
        ''' </summary>
        Public Shared Function SelectSupplierByName(ByVal name As String) As Supplier
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Name", SqlDbType.NVarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = name
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Supplier Where Name=@Name", params)
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                Return New Supplier(dr)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Loads every supplier with Supplier.SelectAllAsListSupplier and filters in memory. It
        ''' returns Nothing when that list is Nothing or empty, and also after a logged exception.
        ''' It returns an empty list only when suppliers exist but none has the requested type.
        ''' </summary>
        Public Shared Function SelectAllSuppliersByType(ByVal supplierTypeID As Integer) As List(Of Supplier)
            Try
                Dim allSuppliers As List(Of Supplier) = Supplier.SelectAllAsListSupplier()
                Dim suppliersByType As New List(Of Supplier)

                If Not allSuppliers Is Nothing Then
                    If allSuppliers.Count > 0 Then
                        For Each supplier As Supplier In allSuppliers
                            ' Plain equality on SupplierTypeID. For example, asking for type 3
                            ' keeps only suppliers whose SupplierTypeID is exactly 3.
                            If supplier.SupplierTypeID = supplierTypeID Then
                                suppliersByType.Add(supplier)
                            End If
                        Next

                        Return suppliersByType
                    End If
                End If

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns True whenever the UPDATE runs without an exception, even when no row has that
        ''' SupplierID, because the affected-row count is not checked. False means the failure was
        ''' logged.
        ''' </summary>
        Public Overloads Shared Function updateAccountingId(ByVal SupplierID As Long, ByVal AccountingID As String) As Boolean
            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = SupplierID
                ' With Size set to 40, a longer string value is cut to 40 characters by the
                ' parameter before it is sent.
                params(1) = New SqlParameter("@AccountingID", SqlDbType.VarChar, 40)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = AccountingID

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "Update Supplier set AccountingID=@AccountingID where SupplierID = @SupplierID", params)
                Return True
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' The Long ID is sent as SqlDbType.Int, so an ID above the Int32 range fails when the
        ''' parameter value is converted. The whole first table is returned, and it is empty when
        ''' nothing matches.
        ''' </summary>
        Public Shared Function SupplierByID(ByVal SupplierID As Long) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Supplier Where SupplierId = @SupplierID", params)
            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' Returns whatever single value the procedure selects, converted implicitly to Integer.
        ''' Unlike the name-based check below, a failure here is logged and then rethrown.
        ''' </summary>
        Public Overloads Shared Function DoesSupplierExist(ByVal accountingID As String) As Integer
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 50)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = accountingID
                ' ExecuteScalar gives Nothing when there are no rows, which converts to 0. A
                ' failure is logged and then passed on to the caller, so 0 always means no
                ' matching supplier.
                Return SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectBy_AccountingID", params)

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The name is sent as VarChar(255). If the call fails, the error is logged and shown in a
        ''' modal message box. The function then ends without a Return, so it gives the Integer
        ''' default of 0.
        ''' </summary>
        Public Overloads Shared Function DoesSupplierExistByName(ByVal Name As String) As Integer
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = Name
                Return SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectBy_Name", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                MsgBox("Error checking is customer exists: " + ex.ToString, vbCritical, "Error")
            End Try
        End Function

        ''' <summary>
        ''' Like most DataSet methods below, this one collapses four different outcomes into
        ''' Nothing: a missing DataSet, no tables, an empty first table, and a logged exception.
        ''' Callers must test for Nothing before using Tables(0).
        ''' </summary>
        Public Overloads Shared Function SelectAllSupplierNotesBySupplier(ByVal SupplierID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierNote_SelectAll_BySupplier", params)
                ' These checks run in order, so each later one can safely read Tables(0).
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' This overload takes no parameters and passes only the procedure name. Empty results and
        ''' failures both become Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersForAvailableRequest() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll_ForAvailableRequest")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' There is no Try here: exceptions reach the caller. Unlike its neighbours, this method
        ''' returns the DataSet even when it has no rows.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersBySupplierAndSearch(ByVal SearchText As String) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SearchText", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SearchText

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll_BySearch", params)
        End Function

        ''' <summary>
        ''' Errors are logged and give Nothing. A successful call returns the DataSet even when it
        ''' is empty, so Nothing means a failure here, not an empty search.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersBySupplierAndSearch_ForGeneralMode(ByVal SearchText As String) As DataSet
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@SearchText", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = SearchText

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll_BySearch_ForGeneralMode", params)

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Supplier and contact IDs of 0 or less are sent as SQL NULL, letting the procedure skip
        ''' that filter. ExistingSupplierMachineID is sent as is, including 0. The two attachment
        ''' lists default to empty strings.
        ''' </summary>
        Public Overloads Shared Function Supplier_BookingSupplierAvailable(ByVal supplierID As Integer, ByVal supplierContactID As Integer, ByVal MachineIDs As String, ByVal ExistingSupplierMachineID As Integer, Optional ByVal AttachmentIDs As String = "", Optional ByVal AttachmentSizeIDs As String = "") As DataTable

            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@supplierID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            ' Example: supplierID 0 gives @supplierID NULL, while supplierID 12 sends 12.
            If supplierID > 0 Then
                params(0).Value = supplierID
            Else
                params(0).Value = DBNull.Value
            End If

            params(1) = New SqlParameter("@supplierContactID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            If supplierContactID > 0 Then
                params(1).Value = supplierContactID
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = MachineIDs

            params(3) = New SqlParameter("@ExistingSupplierMachineID", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = ExistingSupplierMachineID

            ' The comma-style ID lists are capped by the parameter size of 4000 characters; longer
            ' strings are cut to that length.
            params(4) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar, 4000)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = AttachmentIDs

            params(5) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar, 4000)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = AttachmentSizeIDs


            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_BookingSupplierAvailable", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Passes Nothing as the parameter set, so the procedure runs with its own defaults. There
        ''' is no error handling, and the first table is returned directly.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersBySupplierAndSearch_NEW() As DataTable

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierSearchScreen", Nothing).Tables(0)


        End Function

        ''' <summary>
        ''' Same pattern as the search screen above: no parameters, no Try, first table only.
        ''' </summary>
        Public Overloads Shared Function ChanegAssetScreen() As DataTable

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procChangeAssetScreen", Nothing).Tables(0)


        End Function

        Public Overloads Shared Function SelectAllSuppliersAvailableByDates(ByVal LookUpDate As Date) As DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = LookUpDate.AddDays(-1)
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = LookUpDate.AddDays(1)

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAllAvailable_ByDates", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        Public Overloads Shared Function SelectSuppliersMachineAvailability(ByVal LookUpDate As Date, ByVal SupplierID As Integer, ByVal MachineID As Integer) As Integer
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            ' FormatDateTime with ShortDate drops the time of day, so the parameter carries only
            ' the date. The string is converted back to a DateTime value when the parameter is
            ' sent.
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID
            params(2) = New SqlParameter("@MachineID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = MachineID
            params(3) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Output

            Dim count As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectMachineCountAvailable_ByDate", params)
                ' Output values can be read only after the command has finished, which is why this
                ' read comes after ExecuteNonQuery.
                count = params(3).Value
                Return count
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return count
        End Function

        ''' <summary>
        ''' The scalar is converted implicitly to Integer. Any exception, including a failed
        ''' conversion of the result, is logged and gives 0.
        ''' </summary>
        Public Overloads Shared Function SelectSuppliersAvailableByDate(ByVal LookUpDate As Date, ByVal SupplierID As Integer) As Integer
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)

            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID

            Try
                Return SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAvailable_ByDate", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Sends only the date portion, in the same way as the other FormatDateTime calls. Empty
        ''' results and failures both give Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectSuppliersAvailableByDateAndWorkCompleted(ByVal LookUpDate As Date) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAvailable_ByDateAndWorkCompleted", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Search text is capped at 100 characters by the parameter size. Longer input is cut to
        ''' that length before the procedure sees it.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersByWorkCompletedAndSearch(ByVal LookUpDate As Date, ByVal searchText As String) As DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SearchText", SqlDbType.VarChar, 100)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = searchText

            params(1) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)


            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAvailable_ByDateAndWorkCompletedAndSearch", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the whole multi-table DataSet the procedure produces, but only the first table
        ''' is checked for rows. A DataSet with an empty first table gives Nothing even if later
        ''' tables hold data.
        ''' </summary>
        Public Overloads Shared Function SelectManageSupplierFormDataSet() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectManageSuppliersDataSet")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the procedure's RETURN value through a ReturnValue parameter. Any failure,
        ''' including reading that value, is logged and gives 0.
        ''' </summary>
        Public Overloads Shared Function GetNumberOfSupplierContacts(ByVal supplierID As Integer) As Integer

            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = supplierID

                params(1) = New SqlParameter("@Count", SqlDbType.Int, 0)
                params(1).Direction = ParameterDirection.ReturnValue

                Dim dr As SqlClient.SqlDataReader
                ' The reader is opened only to run the procedure. Its rows are never used.
                dr = SqlHelper.ExecuteReader(ConnectionString, CommandType.StoredProcedure, "GetNumberOfSupplierContacts", params)
                dr.Read()
                ' The return value is filled in only once the reader is closed, so closing it must
                ' come before the parameter is read.
                dr.Close()

                Return params(1).Value

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return 0
        End Function

        ''' <summary>
        ''' The optional SupplierContactID is typed Integer with a default of Nothing, which is 0,
        ''' so that 0 is what gets sent. There is no error handling here, and an empty DataSet is
        ''' returned as is.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersContactsBySupplier(ByVal SupplierID As Integer, Optional ByVal viewAll As Boolean = False, Optional ByVal SupplierContactID As Integer = Nothing, Optional ByVal SupplierTypeId As Integer = 0) As DataSet
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@viewAll", SqlDbType.Bit, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = viewAll

            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID

            params(3) = New SqlParameter("@SupplierTypeId", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SupplierTypeId

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAll_BySupplierID", params)
        End Function

        ''' <summary>
        ''' This overload takes a single numeric supplier. On failure it logs and returns Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersMachinesBySupplier(ByVal SupplierID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAll_BySupplierID", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes a delimited list of supplier IDs as one string of up to 4000 characters. Unlike
        ''' the Integer overload, errors are logged and then rethrown, and an empty result still
        ''' comes back as Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersMachinesBySupplier(ByVal SupplierIDS As String) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar, 4000)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierIDS

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAll_BySupplierIDS", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Parameterless lookup. Empty results and failures both give Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliers_NameAndId() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll_NameAndId")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Feeds GetAvailableSupplier below. That method's handling of Nothing depends on this
        ''' method returning Nothing both for no rows and for a logged failure.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersIds() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SelectAllSuppliersID")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Looks up suppliers by one machine attachment ID. The result follows the same
        ''' Nothing-on-empty-or-error rule as the other selects.
        ''' </summary>
        Public Overloads Shared Function SelectAllSuppliersWithMachineAttachment(ByVal MachineAttachmentID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@MachineAttachmentID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineAttachmentID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAll_ByMachineAttachmentID", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds a Supplier from the first row only. If the procedure returns several rows, the
        ''' rest are ignored; no row or an error gives Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectOwnSupplier() As Supplier
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectOwnSupplier")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New Supplier(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Fleet list with no parameters. Nothing means either no rows or a logged error.
        ''' </summary>
        Public Overloads Shared Function SelectAllForFleet() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAllFleet")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns all rates in one DataSet, with the usual collapse of empty results to Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectRates() As DataSet
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectRates")
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' There is no Try here: exceptions reach the caller. An empty first table is returned
        ''' rather than Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectRates_BySupplierID(ByVal supplierID As Integer) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = supplierID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectRates_By_SupplierID", params).Tables(0)
        End Function

        Public Overloads Shared Function Supplier_SelectAllFleetByAssetTypeIds(ByVal AssetTypeIDs As String) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@AssetTypeID", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = AssetTypeIDs
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAllFleetByAssetTypeIds", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function


#Region "Reports"

        ''' <summary>
        ''' This and the report methods below log with the one-argument LogError.Write overload and
        ''' return Nothing on any failure, including a missing first table.
        ''' </summary>
        Public Overloads Shared Function FunctionMonthlyCartageReport(ByVal ReportDate As Date, ByVal SupplierIDs As String) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ReportDate

            params(1) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierIDs

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptMonthlyCartageReport", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' A Nothing or empty SupplierIDs string is sent as NULL, because VB string comparison
        ''' treats Nothing as equal to "". Any other value is sent as given.
        ''' </summary>
        Public Overloads Shared Function SupplierReconciliationReport(ByVal ReportDate As Date, ByVal SupplierIDs As String) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ReportDate

            params(1) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            If SupplierIDs <> "" Then
                params(1).Value = SupplierIDs
            Else
                params(1).Value = DBNull.Value
            End If


            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptSupplierReconciliationReport", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Only the report date is passed. The first table is returned, or Nothing after a logged
        ''' error.
        ''' </summary>
        Public Overloads Shared Function SupplierExpenditureReport(ByVal ReportDate As Date) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ReportDate

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptExpenditureReport", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Same shape as the expenditure report, pointed at the total-hires procedure.
        ''' </summary>
        Public Shared Function SupplierTotalHires(ByVal ReportDate As Date) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Date", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ReportDate

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptSupplierTotalHires", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function

        Public Overloads Shared Function SelectMonthlySummary_BySupplierIDYearAndMonth(ByVal supplierID As Integer, ByVal _year As Integer, ByVal _month As Integer, ByVal isFleetMode As Boolean) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = supplierID

            params(1) = New SqlParameter("@Year", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = _year

            params(2) = New SqlParameter("@Month", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = _month

            Try
                Dim reportName = ""
                If isFleetMode Then
                    reportName = "rptMonthlySummary"
                Else
                    reportName = "rptSupplierSummaryNonFleet"
                End If

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, reportName, params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function


#End Region

        Public Overloads Shared Function CountSupplierAvailabilityRequests_ByDate(ByVal LookUpDate As Date, ByVal SupplierID As Integer) As Integer
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@AvailabilityDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID
            params(2) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Output

            Dim count As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Supplier_CountAvailabilityRequests_ByDate", params)
                count = params(2).Value
                Return count
            Catch ex As Exception
                Try
                    ' A ThreadAbortException is deliberately not logged. If the logging attempt
                    ' itself throws, the catch below tries once more, and an exception from that
                    ' second attempt escapes to the caller.
                    If Not TypeOf (ex) Is Threading.ThreadAbortException Then LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Catch
                    LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                End Try
            End Try
            Return count
        End Function

        Public Overloads Shared Function SelectAllSuppliersAvailableByDatesAndSupplierTypeID(ByVal DateFrom As DateTime, ByVal DateTo As DateTime, ByVal SupplierTypeID As String, ByVal showOnlyAvailable As Boolean, ByVal visibility As Integer) As DataSet
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom

            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo

            params(2) = New SqlParameter("@SupplierTypeIDs", SqlDbType.NVarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierTypeID

            params(3) = New SqlParameter("@ShowOnlyAvailable", SqlDbType.Bit, 1)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = showOnlyAvailable

            params(4) = New SqlParameter("@Vizibility", SqlDbType.Int, 4)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = visibility

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAllAvailable_ByDatesAndSupplierTypeID", params)
                ' OrElse short-circuits, so Tables(0) is only touched once the DataSet exists and
                ' has at least one table.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Builds a lookup keyed by supplier ID, with the ID stored as its own value, from
        ''' SelectAllSuppliersIds. When that method returns Nothing, whether for no rows or an
        ''' error, the result is an empty Hashtable, not Nothing.
        ''' </summary>
        Public Shared Function GetAvailableSupplier() As Hashtable

            Dim availableSupplier As Hashtable = New Hashtable
            ' The Using block disposes the DataSet once all the IDs have been copied into the
            ' Hashtable.
            Using dataSet As DataSet = SelectAllSuppliersIds()
                If Not dataSet Is Nothing Then
                    Dim rowEnumerator As IEnumerator = dataSet.Tables(0).Rows.GetEnumerator
                    While rowEnumerator.MoveNext
                        Dim supplierId As Integer = CInt(CType(rowEnumerator.Current, DataRow)("SupplierID"))
                        ' Hashtable.Add throws on a duplicate key, so this depends on the
                        ' procedure returning each SupplierID only once.
                        availableSupplier.Add(supplierId, supplierId)
                    End While
                End If
            End Using

            Return availableSupplier
        End Function

        ''' <summary>
        ''' Inline SQL that returns a row only when the supplier exists and its AlwaysAvailable
        ''' column is 1. An unknown ID therefore gives False, not an error.
        ''' </summary>
        Public Shared Function isAlwaysAvailable(ByVal SupplierID As Long) As Boolean

            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select 1 from Supplier where AlwaysAvailable=1 and SupplierID=@SupplierID", params).Tables(0).Rows.Count > 0
        End Function

    End Class

End Namespace
