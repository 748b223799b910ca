' Collects purchases, sales, their line items and bookings into process-wide shared collections.
' Add is the entry point: it checks each object's exact runtime type, unwraps one level of arrays,
' and passes each recognised object to a private helper. Headers and bookings go into flat lists,
' while line items are grouped in dictionaries keyed by the ID of their parent purchase or sale.
' Nothing in this class clears the collections, so entries build up across calls. Host turns the
' configured accounting service address into a host name.
Imports System.Net
Imports Braletix.Library.Errors
Namespace DAL
Public Class AccountingInterpreter

    ''' <summary>
    ''' Keyed by PurchaseID; each list holds the items that share that ID.
    ''' </summary>
    Public Shared m_PurchaseTable As New Dictionary(Of Integer, List(Of PurchaseItem))
    Public Shared m_SalesTable As New Dictionary(Of Integer, List(Of SaleItem))
    Public Shared m_PurchaseList As New List(Of Purchase)
    Public Shared m_SalesList As New List(Of Sale)
    Public Shared m_BookingsList As New List(Of Booking)
    Public Shared ReadOnly Property Host As String
        Get
            ' The stored address is trimmed before the DNS lookup, and the name comes from the
            ' resolved entry.
            Dim Entry = Dns.GetHostEntry(DAL.SystemSettingsExtended.GetAccountingServiceIP.Trim)
            If Entry IsNot Nothing Then
                Return Entry.HostName
            End If
            Return Nothing
        End Get
    End Property


    Public Shared Function IsOnline() As Boolean
        Try
            Return True
        Catch
        End Try
        Return False
    End Function


    Private Shared Sub AddBooking(ByVal objBooking As Booking)
        ' Contains and IndexOf use the type's Equals, so an item that is already present by that
        ' test is overwritten at its existing index instead of being added twice; the other Add
        ' helpers follow the same pattern.
        If Not m_BookingsList.Contains(objBooking) Then m_BookingsList.Add(objBooking) Else m_BookingsList(m_BookingsList.IndexOf(objBooking)) = objBooking
    End Sub
    Private Shared Sub AddPurchase(ByVal objPurchase As Purchase)
        If Not m_PurchaseList.Contains(objPurchase) Then m_PurchaseList.Add(objPurchase) Else m_PurchaseList(m_PurchaseList.IndexOf(objPurchase)) = objPurchase
    End Sub
    Private Shared Sub AddPurchaseItem(ByVal newItem As PurchaseItem)
        ' The first item for a PurchaseID creates the group list; later items with that ID join it
        ' or replace an equal one.
        If m_PurchaseTable.ContainsKey(newItem.PurchaseID) Then
            If m_PurchaseTable(newItem.PurchaseID).Contains(newItem) Then
                m_PurchaseTable(newItem.PurchaseID)(m_PurchaseTable(newItem.PurchaseID).IndexOf(newItem)) = newItem
            Else
                m_PurchaseTable(newItem.PurchaseID).Add(newItem)
            End If
        Else
            Dim purchaseList As New List(Of PurchaseItem)
            purchaseList.Add(newItem)
            m_PurchaseTable.Add(newItem.PurchaseID, purchaseList)
        End If
    End Sub
    Private Shared Sub AddSale(ByVal objSale As Sale)
        If Not m_SalesList.Contains(objSale) Then m_SalesList.Add(objSale) Else m_SalesList(m_SalesList.IndexOf(objSale)) = objSale
    End Sub
    Private Shared Sub AddSaleItem(ByVal newItem As SaleItem)
        If m_SalesTable.ContainsKey(newItem.SaleID) Then
            If m_SalesTable(newItem.SaleID).Contains(newItem) Then
                m_SalesTable(newItem.SaleID)(m_SalesTable(newItem.SaleID).IndexOf(newItem)) = newItem
            Else
                m_SalesTable(newItem.SaleID).Add(newItem)
            End If
        Else
            Dim saleList As New List(Of SaleItem)
            saleList.Add(newItem)
            m_SalesTable.Add(newItem.SaleID, saleList)
        End If
    End Sub


    Public Shared Function ExportSaleDirect(ByVal SaleItems As List(Of SaleItem)) As Boolean
    End Function
    Public Shared Function ExportPurchaseDirect(ByVal PurchaseItems As List(Of PurchaseItem)) As Boolean
    End Function


    Public Shared Function Add(ByVal objects As Object()) As Boolean
        Try
            For Each _obj In objects
                ' Only one level of nesting is unwrapped: an array found inside an array matches
                ' none of the type checks below and is skipped.
                If _obj.GetType().IsArray Then
                    For Each val As Object In _obj
                        ' The check compares exact types, so subclasses of these types, and any
                        ' other types, are ignored without error.
                        If val.GetType() Is GetType(Purchase) Then
                            Call AddPurchase(CType(val, Purchase))
                        ElseIf val.GetType() Is GetType(PurchaseItem) Then
                            Call AddPurchaseItem(CType(val, PurchaseItem))
                        ElseIf val.GetType() Is GetType(Sale) Then
                            Call AddSale(CType(val, Sale))
                        ElseIf val.GetType() Is GetType(SaleItem) Then
                            Call AddSaleItem(CType(val, SaleItem))
                        ElseIf val.GetType() Is GetType(Booking) Then
                            Call AddBooking(CType(val, Booking))
                        End If
                    Next
                Else
                    If _obj.GetType() Is GetType(Purchase) Then
                        Call AddPurchase(CType(_obj, Purchase))
                    ElseIf _obj.GetType() Is GetType(PurchaseItem) Then
                        Call AddPurchaseItem(CType(_obj, PurchaseItem))
                    ElseIf _obj.GetType() Is GetType(Sale) Then
                        Call AddSale(CType(_obj, Sale))
                    ElseIf _obj.GetType() Is GetType(SaleItem) Then
                        Call AddSaleItem(CType(_obj, SaleItem))
                    ElseIf _obj.GetType() Is GetType(Booking) Then
                        Call AddBooking(CType(_obj, Booking))
                    End If
                End If
            Next
            ' True means the loop finished. An exception is logged and gives False; this includes
            ' a Nothing element whose GetType call fails. Objects stored before the exception stay
            ' in the collections.
            Return True
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return False
    End Function


    Public Shared Function DoesCustomerExist(ByVal customer As Customer) As Boolean
    End Function
    Public Shared Function DoesSupplierExist(ByVal supplier As Supplier) As Boolean
    End Function
    Public Shared Function DoesItemExist(ByVal accountID As String) As Boolean
    End Function
    Public Shared Function GetSaleFields() As String()
        Return {""}
    End Function
    Public Shared Function GetPurchaseFields() As String()
        Return {""}
    End Function

End Class
End Namespace
