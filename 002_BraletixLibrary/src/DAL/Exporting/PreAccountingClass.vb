' Gathers the booking, sale and purchase values that the purchase export can copy out, exposing
' each as a read-only property whose name is what field-map templates refer to. The constructor
' loads the booking, and also the sale when the id is positive, once. Supplier, contact, customer,
' purchase and invoice-number values are fetched from the database again each time their property
' is read. Each property that depends on the booking or sale returns an empty string when that
' record was not loaded, instead of reading through it. GetPurchaseEMSFields and GetSaleEMSFields
' list the property names by reflection so that callers can offer them as mapping sources.
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL.Exporting

    Public Class PreAccountingClass

        Dim m_BookingID As Integer
        Dim m_Booking As Booking
        Dim m_purchaseID As Integer
        Dim m_saleID As Integer
        Dim m_Sale As Braletix.Library.DAL.Sale

        ''' <summary>
        ''' The Object parameters are converted with CLng and CType, so a non-numeric value throws
        ''' here. The purchase id also fills m_saleID, and the sale is loaded only when that value
        ''' is positive; with -1, no sale lookup happens.
        ''' </summary>
        Public Sub New(bookingId As Object, purchaseID As Object)

            m_Booking = Booking.SelectBooking(CLng(bookingId))
            m_purchaseID = CType(purchaseID, Integer)

            m_saleID = CType(purchaseID, Integer)
            If m_saleID > 0 Then
                m_Sale = Braletix.Library.DAL.Sale.SelectSale(m_saleID)
            End If

        End Sub

        Public ReadOnly Property SaleOrderNum As Object
            Get
                If m_Sale IsNot Nothing Then
                    Return m_Sale.OrderNum
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' ToShortDateString uses the current culture's short date pattern, so the text depends on
        ''' the machine's locale.
        ''' </summary>
        Public ReadOnly Property BookingDate As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.BookingDate.ToShortDateString
                Else
                    Return ""
                End If
            End Get
        End Property


        Public ReadOnly Property BookingID As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.BookingID
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' The date is read at the moment the property is read, not when the object is constructed.
        ''' </summary>
        Public ReadOnly Property CurrentDate As String
            Get
                Return Now.ToShortDateString

            End Get
        End Property


        Public ReadOnly Property CustOrderNum As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.CustOrderNum
                Else
                    Return ""
                End If
            End Get
        End Property

        Public ReadOnly Property DocketNum As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.DocketNum
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' InvoiceMemo and InvoiceDate always give an empty string, so mapping either of them sets
        ''' the target field to an empty string.
        ''' </summary>
        Public ReadOnly Property InvoiceMemo As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property InvoiceDate As String
            Get
                Return ""
            End Get
        End Property


        ''' <summary>
        ''' InvNum goes through ToString, so unlike the Object-typed properties this one always
        ''' yields text.
        ''' </summary>
        Public ReadOnly Property InvoiceNum As String
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.InvNum.ToString
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' Builds the address from the booking's trimmed parts. With StreetNum "12", StreetName
        ''' "Main", StreetType "St" and Suburb "Town", a lot booking gives "Lot 12, Main St, Town"
        ''' and any other booking gives "12 Main St, Town".
        ''' </summary>
        Public ReadOnly Property JobAddress As Object
            Get
                Dim address = ""
                If m_Booking IsNot Nothing Then
                    If m_Booking.IsLot Then
                        address = "Lot " & m_Booking.StreetNum.Trim & ", " & m_Booking.StreetName.Trim & " " & m_Booking.StreetType.Trim & ", " & m_Booking.Suburb.Trim
                    Else
                        address = m_Booking.StreetNum.Trim & " " & m_Booking.StreetName.Trim & " " & m_Booking.StreetType.Trim
                        address &= ", " & m_Booking.Suburb.Trim
                    End If
                End If

                Return address
            End Get
        End Property

        Public ReadOnly Property Notes As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.Notes
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Loads the purchase on every read and caches nothing, so mapping this field twice means
        ''' two lookups.
        ''' </summary>
        Public ReadOnly Property SupplierInvoiceNumber As Object
            Get
                Dim purchaseRecord As Braletix.Library.DAL.Purchase = Braletix.Library.DAL.Purchase.SelectPurchase(m_purchaseID)

                If purchaseRecord IsNot Nothing Then
                    Return purchaseRecord.SupplierInvNum
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' Needs both the booking and its supplier record; if either is missing, the result is an
        ''' empty string.
        ''' </summary>
        Public ReadOnly Property SupplierName As Object
            Get
                If m_Booking IsNot Nothing Then
                    Dim supplierRecord As Supplier = Supplier.SelectSupplier(m_Booking.SupplierID)
                    If supplierRecord IsNot Nothing Then
                        Return supplierRecord.Name
                    End If
                End If

                Return ""

            End Get
        End Property


        Public ReadOnly Property OperatorName As Object
            Get
                If m_Booking IsNot Nothing Then
                    Dim contact As SupplierContact = SupplierContact.SelectSupplierContact(m_Booking.SupplierContactID)

                    If contact IsNot Nothing Then
                        Return contact.ContactName
                    End If
                End If
                Return ""
            End Get
        End Property

        Public ReadOnly Property CustomerAddress As Object
            Get
                Dim address As String = ""
                If m_Booking IsNot Nothing Then
                    Dim customerRecord As DAL.Customer = DAL.Customer.SelectCustomer(m_Booking.CustomerID)
                    If customerRecord IsNot Nothing Then
                        address = customerRecord.Address
                    End If
                End If
                Return address
            End Get
        End Property

        ''' <summary>
        ''' Takes the next invoice number and subtracts one to report the current number. A next
        ''' number of "105" gives "104". A non-numeric result from GetNextInvoiceNumber throws in
        ''' the CType conversion.
        ''' </summary>
        Public ReadOnly Property InvoiceID As Object
            Get
                Dim nextNumber As String = ""

                If m_Booking IsNot Nothing Then
                    nextNumber = InvoiceExtended.GetNextInvoiceNumber()
                    'return the current invoice id
                    If nextNumber <> "" Then
                        Return (CType(nextNumber, Integer) - 1).ToString
                    End If
                End If

                Return nextNumber

            End Get
        End Property

        Public ReadOnly Property InternalJobNumber As Object
            Get
                If m_Booking IsNot Nothing Then
                    Return m_Booking.InternalJobNumber
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds a throwaway instance with -1 ids, which still runs the booking lookup for -1, and
        ''' lists the names of its public properties. The getters are not invoked, so none of the
        ''' per-property queries run. On failure it logs the error and returns Nothing.
        ''' </summary>
        Public Shared Function GetPurchaseEMSFields() As String()
            Try

                Dim pec As New PreAccountingClass(-1, -1)

                Dim fields As New List(Of String)

                Dim PropiedadInfo = (pec.GetType).GetProperties
                If PropiedadInfo IsNot Nothing Then

                    For Each field As Reflection.PropertyInfo In PropiedadInfo
                        fields.Add(field.Name)
                    Next
                End If

                Return fields.ToArray

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Produces the same list, built the same way, as GetPurchaseEMSFields, but the return type
        ''' is Object, so callers must cast the result to String().
        ''' </summary>
        Public Shared Function GetSaleEMSFields() As Object

            Try
                Dim pec As New PreAccountingClass(-1, -1)

                Dim fields As New List(Of String)

                Dim PropiedadInfo = (pec.GetType).GetProperties
                If PropiedadInfo IsNot Nothing Then

                    For Each field As Reflection.PropertyInfo In PropiedadInfo
                        fields.Add(field.Name)
                    Next
                End If

                Return fields.ToArray

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)

            End Try

            Return Nothing

        End Function

    End Class

End Namespace
