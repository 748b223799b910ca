' Reads and writes per-user settings in SQL Server through the SqlHelper data helper. Most getters
' call the spUserSetting stored procedure with the user id and a mode string that selects which
' columns come back, and they use only the first returned row. UpdatePort, stopShowSLA and
' saveMainScreenLayout instead run inline SQL against the UserSetting and User tables.
' GetSettingByUserID builds the UserSetting whose ShowSideBar XML LoadXMLShowSideBar parses into a
' SideBarOptionsClass, matching element names to the SideBar enum members. Error handling differs
' per method: some log and return a default, some return a default silently, and some let
' exceptions reach the caller.
Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL
    ''' <summary>
    ''' Plain holder of public Integer view ids with no behaviour of its own; each field defaults to
    ''' 0 until something assigns it.
    ''' </summary>
    Public Class ViewIDSettings
        Public VisualizeViewId_Asset As Integer = 0
        Public VisualizeViewId_OP As Integer = 0

        Public PlanningBoardViewID_Asset As Integer = 0
        Public PlanningBoardViewID_OP As Integer = 0

        Public Availability_Asset As Integer = 0
        Public Availability_OP As Integer = 0

        Public BookingEquipmentViewID As Integer = 0

        Public PickupViewID As Integer = 0
        Public DeliveryViewID As Integer = 0
        Public SiteMoveViewID As Integer = 0

        Public TransportationDocketedViewId As Integer = 0


        Public UserViewID As Integer = 0

        Public PlanningBoardJobViewID As Integer = 0

        Public DocketViewId As Integer = 0
        Public InvoiceViewId As Integer = 0

        Public AssetRegisterViewID As Integer = 0

        Public AssetUtilisationViewID As Integer = 0

        Public OperatorUtilisationViewID As Integer = 0

        Public TimeSheetDetailViewID As Integer = 0

        Public VisualizeJobsViewID As Integer = 0

        Public AssetUtilisationTreeViewID As Integer = 0

        Public SupplierEquipmentViewId As Integer = 0
        Public DocketDetailViewId As Integer = 0

        Public CivilProject_JobViewId As Integer = 0

        Public CivilProject_LabourViewId As Integer = 0

        Public CivilProject_JobSearchViewId As Integer = 0

        Public QuoteListViewId As Integer = 0

        Public TruckQuoteListViewId As Integer = 0

        Public ProjectQuoteListViewId As Integer = 0
        Public CraneQuoteListViewId As Integer = 0
        Public CraneQuoteItemViewId As Integer = 0

        Public ComplienceAlertViewId As Integer = 0

        Public ProjectLiftViewId As Integer = 0
        Public ProjectLiftTreeViewId As Integer = 0
        Public InvoiceSaleViewId As Integer = 0
        Public InvoicePurchaseViewId As Integer = 0
        Public CivilInvoiceItemId As Integer = 0

        Public MaintenaceAlertViewId As Integer = 0
        Public ContactViewId As Integer = 0

        Public CraneSetupViewId As Integer = 0
        Public CraneAssetViewId As Integer = 0
        Public SupplierSearchWidgetViewId As Integer = 0
        Public CustomerSearchWidgetViewId As Integer = 0

    End Class
    Public Class UserSettingExtended
        ''' <summary>
        ''' Member names double as XML element names: LoadXMLShowSideBar compares child elements
        ''' against SideBar.X.ToString(), so renaming a member changes which stored element it
        ''' reads.
        ''' </summary>
        Public Enum SideBar
            ShowSideBar
            Customers
            Suppliers
            DumpSites
            AvailableSuppliers
            Company
        End Enum

        ''' <summary>
        ''' Every option defaults to True, so an element missing from the stored XML, or one whose
        ''' text does not parse as a Boolean, leaves that option True.
        ''' </summary>
        Public Class SideBarOptionsClass

            Public Property ShowSideBar As Boolean = True
            Public Property Customers As Boolean = True
            Public Property Suppliers As Boolean = True
            Public Property DumpSites As Boolean = True
            Public Property AvailableSuppliers As Boolean = True
            Public Property Company As Boolean = True

        End Class

        ''' <summary>
        ''' Updates the caller's options object in place and returns True on success. It returns
        ''' False when settings is Nothing or on any exception. Options assigned before a failure
        ''' stay assigned, so a False result can still leave a partly updated object.
        ''' </summary>
        Public Shared Function LoadXMLShowSideBar(settings As UserSetting, ByRef sideBarOptions As SideBarOptionsClass) As Boolean
            Try
                Dim found As Boolean
                If settings Is Nothing Then Return False

                ' A Nothing or empty ShowSideBar string skips parsing and still returns True,
                ' leaving every option at its current value.
                If (settings.ShowSideBar IsNot Nothing) AndAlso (settings.ShowSideBar.Length > 0) Then
                    Dim doc = New XmlDocument()
                    doc.LoadXml(settings.ShowSideBar)
                    ' GetElementsByTagName searches the whole document in document order, so
                    ' Item(0) is the outermost ShowSideBar element, and its children are read. A
                    ' nested child also named ShowSideBar holds the flag itself. If no ShowSideBar
                    ' element exists, Item(0) is Nothing, and the resulting exception makes the
                    ' method return False.
                    For Each node As Xml.XmlNode In doc.GetElementsByTagName(UserSettingExtended.SideBar.ShowSideBar.ToString()).Item(0).ChildNodes
                        If node.Name = UserSettingExtended.SideBar.ShowSideBar.ToString() Then
                            ' Example: for
                            ' <ShowSideBar><ShowSideBar>false</ShowSideBar><Customers>True</Customers></ShowSideBar>,
                            ' ShowSideBar becomes False and Customers True. Boolean.TryParse
                            ' ignores case, so text such as "1" fails and leaves the option
                            ' unchanged.
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.ShowSideBar = found
                        ElseIf node.Name = UserSettingExtended.SideBar.Customers.ToString() Then
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.Customers = found
                        ElseIf node.Name = UserSettingExtended.SideBar.Suppliers.ToString() Then
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.Suppliers = found
                        ElseIf node.Name = UserSettingExtended.SideBar.DumpSites.ToString() Then
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.DumpSites = found
                        ElseIf node.Name = UserSettingExtended.SideBar.AvailableSuppliers.ToString() Then
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.AvailableSuppliers = found
                        ElseIf node.Name = UserSettingExtended.SideBar.Company.ToString() Then
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Boolean.TryParse(node.InnerText, found) Then sideBarOptions.Company = found
                        End If
                    Next
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns the skin column of the first row, or "" when the procedure returns no rows.
        ''' Database errors are not caught and reach the caller.
        ''' </summary>
        Public Shared Function getSkin(userId As Integer) As String
            Dim skin As String = ""
            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = userId
            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "skin"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
            If ds.Tables(0).Rows.Count > 0 Then
                ' Concatenating with "" turns a DBNull column into an empty string instead of
                ' raising a cast error.
                skin = ds.Tables(0).Rows(0)("skin") & ""
            End If
            Return skin
        End Function

        ''' <summary>
        ''' Returns False when no row comes back. Otherwise the column is converted implicitly to
        ''' Boolean, and any exception, including a failed conversion, propagates.
        ''' </summary>
        Public Shared Function getShowDashBoard(userId As Integer) As Boolean
            Dim showDashBoard As Boolean
            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = userId
            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "ShowDashBoard"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
            If ds.Tables(0).Rows.Count > 0 Then
                showDashBoard = ds.Tables(0).Rows(0)("ShowDashBoard")
            Else
                showDashBoard = False
            End If
            Return showDashBoard
        End Function

        ''' <summary>
        ''' The "get_user_view" mode yields the row passed to the UserSetting constructor. Nothing
        ''' comes back both when no row exists and after a logged error, and LoadXMLShowSideBar
        ''' accepts Nothing by returning False.
        ''' </summary>
        Public Shared Function GetSettingByUserID(userId As Integer) As UserSetting
            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = userId
            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "get_user_view"
            Try

                Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return New UserSetting(ds.Tables(0).Rows(0))
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Returns Nothing on no row or on any error. Errors are logged first, but Nothing alone
        ''' does not tell the two apart.
        ''' </summary>
        Public Shared Function getSMTPSetting(userId As Integer) As DataRow
            Try
                Dim parameters(1) As SqlClient.SqlParameter
                parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = "smtp_setting"
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Reads the useCustomFilter column and converts it implicitly to Boolean. No rows, a
        ''' database error or a failed conversion all give False, and nothing is logged.
        ''' </summary>
        Public Shared Function isUseCustomFilter(userId As Integer) As Boolean
            Try
                Dim parameters(1) As SqlClient.SqlParameter
                parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = "useCustomFilter"
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)("useCustomFilter")
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Same call shape as getLayout with the mode fixed to "operator_available_layout". The
        ''' caller receives the raw row and reads columns by name, and it gets Nothing on no rows or
        ''' on any error.
        ''' </summary>
        Public Shared Function getOperatorAvailableLayout(userId As Integer) As DataRow
            Try
                Dim parameters(1) As SqlClient.SqlParameter
                parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = "operator_available_layout"
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)
                End If
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' General form of the layout getters: the caller supplies the mode, so it must be one that
        ''' spUserSetting recognises. Exceptions are swallowed without logging, and the result is
        ''' Nothing, the same as an empty result.
        ''' </summary>
        Public Shared Function getLayout(userId As Integer, mode As String) As DataRow
            Try
                Dim parameters(1) As SqlClient.SqlParameter
                parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = mode
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)
                End If
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Fixed-mode counterpart of getLayout for "TimeSheetDetailLayout", with the same
        ''' Nothing-on-failure behaviour.
        ''' </summary>
        Public Shared Function getTimeSheetDetailLayout(userId As Integer) As DataRow
            Try
                Dim parameters(1) As SqlClient.SqlParameter
                parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = "TimeSheetDetailLayout"
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)
                End If
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Only reads the stored Port value; nothing is written. ISNULL maps a NULL port to 0, so 0
        ''' covers a NULL column, no matching UserSetting row and any swallowed error alike.
        ''' </summary>
        Public Shared Function UpdatePort(ByVal userId As Integer) As Integer
            Try
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@UserID", SqlDbType.BigInt)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = userId
                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isnull(Port,0) as Port from [UserSetting] where   UserID=@UserID", parameters)
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)("Port")
                End If
                Return 0
            Catch ex As Exception
            End Try
            Return 0
        End Function
        ''' <summary>
        ''' Declared without a return type, so it returns Object holding a Boolean. The stored
        ''' stopSLA flag is inverted: a row with stopSLA true gives False, and false gives True. No
        ''' row also gives False, and errors propagate.
        ''' </summary>
        Public Shared Function shouldShowSLA(UserID As Integer)
            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = UserID
            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "stopSLA"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
            If ds.Tables(0).Rows.Count > 0 Then
                Return Not ds.Tables(0).Rows(0)("stopSLA")
            End If
            Return False
        End Function

        ''' <summary>
        ''' Sets stopSLA to 1 in the User table with inline SQL. An unknown UserID updates no rows
        ''' and raises no error. The affected-row count is ignored.
        ''' </summary>
        Public Shared Sub stopShowSLA(UserID As Integer)
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@UserID", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = UserID
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [User] set stopSLA=1 where   UserID=@UserID", parameters)
        End Sub

        ''' <summary>
        ''' Overwrites MainScreenLayout on an existing UserSetting row only, with no insert. A user
        ''' without a UserSetting row therefore stores nothing, and the call gives no sign of it.
        ''' </summary>
        Public Shared Sub saveMainScreenLayout(UserID As Long, layout As Byte())
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@MainScreenLayout", SqlDbType.VarBinary)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = layout
            parameters(1) = New SqlParameter("@UserID", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = UserID
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update UserSetting set MainScreenLayout=@MainScreenLayout where UserID=@UserID", parameters)
        End Sub
        ''' <summary>
        ''' Reads a column of the same name as saveMainScreenLayout writes, through the
        ''' "MainScreenLayout" mode. It returns Nothing on no rows or a DBNull column, and database
        ''' errors are not caught.
        ''' </summary>
        Public Shared Function getMainScreenLayout(UserID As Long) As Byte()
            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = UserID
            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "MainScreenLayout"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spUserSetting", parameters)
            ' The DBNull test must come before the CType, because casting DBNull to Byte() would
            ' throw; AndAlso also skips row access when there are no rows.
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("MainScreenLayout")) Then
                Return CType(ds.Tables(0).Rows(0)("MainScreenLayout"), Byte())
            End If
            Return Nothing
        End Function
    End Class
End Namespace
