' Reads, generates, deletes and reorders docket items through stored procedures and one inline
' query, each call going through SqlHelper with Utils.ConnectionString.
' GetAllDocketItemsByDocketNumber first asks DocketExtended for the dockets matching a number and
' booking. It then calls SelectAllDocketItemsByDocketID for each docket and wraps every returned
' row in a DocketItem. generateDocketItem passes a DocketItemType plus the ids of the item being
' added, and hands back the text the procedure writes to an output parameter. The class holds no
' state, so its shared methods can be called in any order.
Option Strict Off
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors



Namespace DAL


    Public Class DocketItemExtended

        Public Enum DocketItemType
            Machine = 1
            Attachment = 2
            DumpItem = 3
            Notes = 4
            Mis = 5
            Pickup = 6
            Delivery = 7
            Tolls = 8
            FuelLevy = 9
            WorkerType = 10
            ChargeLiftStudy = 11
            Custom = 99
        End Enum

#Region "ReplaceSelectAll"


        ''' <summary>
        ''' Returns Nothing when the docket lookup gives Nothing or anything throws, but returns an
        ''' empty list when dockets exist and none of them has items, so callers must handle both
        ''' results. Items come out docket by docket, in the order the lookup returned the dockets,
        ''' and then in row order within each docket.
        ''' </summary>
        Public Shared Function GetAllDocketItemsByDocketNumber(ByVal docketNumber As String, ByVal BookingID As Integer) As List(Of DocketItem)

            'Build an list of docketItems from each docket in the selected range 
            'Each docket can have machines, plus n-number of (attachments, dumps, tolls etc) with different quantities
            Dim arr As New List(Of DocketItem)

            Try

                Dim listOfDockets As List(Of Docket) = DocketExtended.SelectAllDocketsByDocketNum(docketNumber, BookingID)
                If listOfDockets Is Nothing Then
                    Return Nothing
                End If

                For Each d As Docket In listOfDockets

                    ' Using disposes each docket's DataSet once its rows are wrapped. A docket
                    ' with no result table or no rows is skipped rather than failing the whole
                    ' call.
                    Using dsDocketitems As DataSet = SelectAllDocketItemsByDocketID(d.DocketID)
                        If dsDocketitems Is Nothing OrElse
                        dsDocketitems.Tables.Count = 0 OrElse
                        dsDocketitems.Tables(0).Rows.Count = 0 Then
                            Continue For
                        End If
                        Dim docketitemRow As DataRow
                        For Each docketitemRow In dsDocketitems.Tables(0).Rows
                            Dim di As New DocketItem(docketitemRow)
                            arr.Add(di)
                        Next

                    End Using
                Next

                Return arr
            Catch ex As Exception
                'surpress errors
                LogError.Write("GetAllDocketItemsByDocketNumber::" + ex.Message & vbCrLf & ex.StackTrace, ex)
                ' The error is logged with the method name as a prefix and then swallowed, so to a
                ' caller a failure looks the same as finding no dockets.
                Return Nothing
            End Try
        End Function


        Public Shared Function SelectAllDocketItemsByDocketID(ByVal DocketID As Integer) As DataSet

            ' Create a new instance of SqlParameter class
            Dim arParams(0) As SqlParameter
            ' The integer docket ID is passed in a VarChar parameter of size 10, so it travels in
            ' its text form.
            arParams(0) = New SqlParameter("@DocketID", SqlDbType.VarChar, 10)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = DocketID


            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketItem_SelectAll_DocketID", arParams)

        End Function

        Public Shared Function generateDocketItem(ByVal ItemType As DocketItemType, ByVal BookingId As Integer, ByVal MachineID As Integer, ByVal SiteAddressID As Integer,
                                                  ByVal SupplierMachineID As Integer, ByVal AttachmentId As Integer, ByVal DumpSiteMaterialID As Integer, ByVal Unit As Decimal,
                                                  ByVal isCartingFrom As Boolean, ByVal UOMId As Integer, ByVal WorkOrder As String, ByVal DocketNumber As String, ByVal isSecondDocket As Boolean,
                                                  ByVal PriceListID As Integer, ByVal CustomerID As Integer, ByVal BpudID As Integer, Optional ByVal tollid As Integer = 0) As String


            ' Create a new instance of SqlParameter class
            Dim arParams(17) As SqlParameter
            arParams(0) = New SqlParameter("@ItemType", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            ' The enum is narrowed to Short before it goes into an Int parameter; every
            ' DocketItemType value fits, and Custom, for example, is sent as 99.
            arParams(0).Value = CShort(ItemType)

            arParams(1) = New SqlParameter("@BookingId", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = BookingId

            arParams(2) = New SqlParameter("@MachineID", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = MachineID

            arParams(3) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = SiteAddressID

            arParams(4) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = SupplierMachineID

            arParams(5) = New SqlParameter("@AttachmentId", SqlDbType.Int)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = AttachmentId

            arParams(6) = New SqlParameter("@WorkOrder", SqlDbType.VarChar)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = WorkOrder

            arParams(7) = New SqlParameter("@DocketNumber", SqlDbType.VarChar)
            arParams(7).Direction = ParameterDirection.Input
            arParams(7).Value = DocketNumber

            arParams(8) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int)
            arParams(8).Direction = ParameterDirection.Input
            arParams(8).Value = DumpSiteMaterialID

            arParams(9) = New SqlParameter("@Unit", SqlDbType.Decimal)
            arParams(9).Direction = ParameterDirection.Input
            arParams(9).Value = Unit

            arParams(10) = New SqlParameter("@isCartingFrom", SqlDbType.Bit)
            arParams(10).Direction = ParameterDirection.Input
            arParams(10).Value = isCartingFrom

            arParams(11) = New SqlParameter("@isSecondDocket", SqlDbType.Bit)
            arParams(11).Direction = ParameterDirection.Input
            arParams(11).Value = isSecondDocket

            arParams(12) = New SqlParameter("@UOMId", SqlDbType.Int)
            arParams(12).Direction = ParameterDirection.Input
            arParams(12).Value = UOMId

            Dim Translated As String = ""

            ' A size of -1 makes this NVARCHAR(MAX), so the procedure's output text is not cut
            ' off. The empty initial value is replaced by whatever the procedure sets.
            Dim p14 As New SqlParameter("@Translated", SqlDbType.NVarChar, -1)
            p14.Direction = ParameterDirection.Output
            p14.Value = Translated
            ' The output parameter sits at index 13, between UOMId and PriceListID. Its position
            ' in the array does not affect the call, because SqlClient matches stored-procedure
            ' parameters by name.
            arParams(13) = p14

            arParams(14) = New SqlParameter("@PriceListID", SqlDbType.Int)
            arParams(14).Direction = ParameterDirection.Input
            arParams(14).Value = PriceListID

            arParams(15) = New SqlParameter("@CustomerID", SqlDbType.Int)
            arParams(15).Direction = ParameterDirection.Input
            arParams(15).Value = CustomerID

            arParams(16) = New SqlParameter("@BpudID", SqlDbType.Int)
            arParams(16).Direction = ParameterDirection.Input
            arParams(16).Value = BpudID

            arParams(17) = New SqlParameter("@tollid", SqlDbType.Int)
            arParams(17).Direction = ParameterDirection.Input
            arParams(17).Value = tollid

            ' ExecuteNonQuery is enough here because the result comes back only through the output
            ' parameter, not through a result set.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing_Generate_DocketItems", arParams)

            ' Reading p14 after the call picks up the value the procedure set. A DBNull output
            ' becomes an empty string through ToString.
            Translated = p14.Value.ToString()


            Return Translated
        End Function

        Public Shared Function SelectAllDocketItemsByDocketNumber(DocketNum As String) As DataTable
            ' Create a new instance of SqlParameter class
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@DocketNum", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = DocketNum


            ' The parameterized inline query joins DocketItem to Docket on DocketID and returns
            ' every item of every docket with this number. Unlike GetAllDocketItemsByDocketNumber,
            ' it does not filter by booking, and it returns raw rows instead of DocketItem
            ' objects.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v.* from DocketItem v inner join Docket v1 on v.DocketID = v1.DocketID where v1.DocketNum=@DocketNum", arParams).Tables(0)

        End Function

        ''' <summary>
        ''' Mode is passed to the procedure unchanged, and the procedure decides what to return;
        ''' only the first result table is kept.
        ''' </summary>
        Public Shared Function DocketItem_SelectAll_DocketID_ForNavision(DocketID As Integer, Mode As String) As DataTable
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@DocketID", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = DocketID
            arParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = Mode


            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketItem_SelectAll_DocketID_ForNavision", arParams).Tables(0)

        End Function

        ''' <summary>
        ''' Runs spDocketScreen in its build_purchase_invoice mode for one docket. It returns
        ''' Nothing, instead of throwing, when the procedure yields no result set.
        ''' </summary>
        Public Shared Function getDocketItemsToBuildPurchaseInvoice(DocketID As Integer) As DataTable
            ' Create a new instance of SqlParameter class
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = DocketID
            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "build_purchase_invoice"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", arParams)

            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' ExecuteScalar's result is discarded and 0 is always returned, so the return value
        ''' carries no row count. Errors from the procedure propagate to the caller.
        ''' </summary>
        Public Shared Function DeleteAll_ByDocketID(ByVal DocketID As Integer) As Integer
            ' Create a new instance of SqlParameter class
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@DocketID", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = DocketID

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DocketItem_DeleteAll_ByDocketID", arParams)
            Return 0
        End Function

#End Region

        Public Shared Sub change_DisplayOrder(ByVal OrderItemId As Integer, ByVal DisplayOrder As Integer)
            ' Create a new instance of SqlParameter class
            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.Int, 0)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = OrderItemId
            arParams(1) = New SqlParameter("@Ord", SqlDbType.Int, 0)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = DisplayOrder
            arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = "change_DisplayOrder"
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", arParams)

        End Sub
    End Class
End Namespace
