' Defines two data contracts, MYOBData (account, credit and payment figures for a customer) and
' Supplier (contact, address and banking details of a supplier), that are exchanged with a WCF
' service through DataContractSerializer. Each class keeps its values in private fields that carry
' attributes for the field-based Serializable path, and exposes them through DataMember properties
' that make up the wire contract. Every data setter first compares the incoming value with the
' stored one, assigns it only when they differ, and then raises PropertyChanged with the
' property's name. Strings and arrays are compared by reference, and numbers, dates and Booleans
' by value. ExtensionData keeps elements the contract does not know about, so they are written
' back on the next send.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace WCF
    
    ''' <summary>
    ''' Record sent over the wire under the contract name MYOBData. That name, not the VB class
    ''' name, must match the service, so the class can be renamed but the Name argument cannot. The
    ''' class carries both DataContract and Serializable. DataContractSerializer follows the
    ''' DataContract and DataMember markings, while field-based formatters read the private fields
    ''' directly. DebuggerStepThrough makes the debugger step over these accessors instead of into
    ''' them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MYOBData", [Namespace]:="http://schemas.datacontract.org/2004/07/Braletix.Library.DAL"),  _
     System.SerializableAttribute()>  _
    Public Class MYOBData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps field-based formatters from writing this field. Under
        ''' DataContractSerializer, incoming elements that match no DataMember are parked here
        ''' through IExtensibleDataObject and emitted again on the next write, so data added by the
        ''' service survives a round trip through this object.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a field-based stream that lacks this field deserialize without error,
        ''' leaving the default value. The default is Nothing for String and Byte(), 0 for numbers,
        ''' False for Boolean and Date.MinValue for Date. The same holds for every field marked this
        ''' way in both classes.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountNoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountsReceivable_OutstandingField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountsReceivable_OverdueField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AvailableCreditField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BSBField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CCCardTypeField As String
        
        ''' <summary>
        ''' Date is a value type, so an expiry that was never supplied reads as Date.MinValue rather
        ''' than Nothing. Code that needs to detect "no expiry" has to test for MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CCExpiryField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CCNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CCNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreditLimitField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentInvoicedAmountField As Double
        
        ''' <summary>
        ''' An absent identifier deserializes as 0. Nothing here distinguishes 0 from a real key, so
        ''' callers must treat 0 as "not set" themselves if the service never issues it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerSinceField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DoNotChangePaymentTypeIDField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DueField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdatedField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MYOBCardIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MYOBDataIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MYOBNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotesField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OnHoldField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentDaysField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentDueField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentMethodField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentTypeIDField As Integer
        
        ''' <summary>
        ''' Holds the byte array reference the serializer or a caller supplies. The getter hands out
        ''' this same array, not a copy.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdateVerField() As Byte
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedByField As Integer
        
        ''' <summary>
        ''' The setter stores whatever it is given, with no comparison and no PropertyChanged,
        ''' unlike every data property. The serializer assigns it during reads. Browsable(False)
        ''' keeps it out of designer property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Name or Order is given, so the wire element name equals the property name, and
        ''' DataContractSerializer writes these members in alphabetical order. Renaming a property
        ''' therefore changes the contract and stops the value from matching the service's element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountName() As String
            Get
                Return Me.AccountNameField
            End Get
            Set
                ' For strings this compares instances, not text. If the field holds "A1" and the
                ' new value is a separately built "A1", the two are different objects, so the
                ' field is replaced and the event fires although the text is unchanged. Assigning
                ' the same instance again, or Nothing over Nothing, does nothing. Every String
                ' property in both classes follows this rule.
                If (Object.ReferenceEquals(Me.AccountNameField, value) <> true) Then
                    ' The field is assigned before the event is raised, so a handler that reads
                    ' AccountName back sees the new value. Swapping these two lines would hand
                    ' listeners the old value.
                    Me.AccountNameField = value
                    Me.RaisePropertyChanged("AccountName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountNo() As String
            Get
                Return Me.AccountNoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccountNoField, value) <> true) Then
                    Me.AccountNoField = value
                    Me.RaisePropertyChanged("AccountNo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountsReceivable_Outstanding() As Double
            Get
                Return Me.AccountsReceivable_OutstandingField
            End Get
            Set
                ' Double.Equals differs from the = operator for NaN. NaN.Equals(NaN) is True, so
                ' assigning Double.NaN twice stores and notifies only once. 0.0 and -0.0 compare
                ' equal, so switching between them neither stores nor notifies, and the sign of
                ' zero already held is kept.
                If (Me.AccountsReceivable_OutstandingField.Equals(value) <> true) Then
                    Me.AccountsReceivable_OutstandingField = value
                    Me.RaisePropertyChanged("AccountsReceivable_Outstanding")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountsReceivable_Overdue() As Double
            Get
                Return Me.AccountsReceivable_OverdueField
            End Get
            Set
                If (Me.AccountsReceivable_OverdueField.Equals(value) <> true) Then
                    Me.AccountsReceivable_OverdueField = value
                    Me.RaisePropertyChanged("AccountsReceivable_Overdue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AvailableCredit() As Double
            Get
                Return Me.AvailableCreditField
            End Get
            Set
                ' Nothing links the money properties. Setting CreditLimit to 1000 and
                ' AccountsReceivable_Outstanding to 300 leaves AvailableCredit at whatever it was;
                ' it does not become 700. Each figure holds exactly what the service or caller
                ' assigns.
                If (Me.AvailableCreditField.Equals(value) <> true) Then
                    Me.AvailableCreditField = value
                    Me.RaisePropertyChanged("AvailableCredit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BSB() As String
            Get
                Return Me.BSBField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BSBField, value) <> true) Then
                    Me.BSBField = value
                    Me.RaisePropertyChanged("BSB")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CCCardType() As String
            Get
                Return Me.CCCardTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CCCardTypeField, value) <> true) Then
                    Me.CCCardTypeField = value
                    Me.RaisePropertyChanged("CCCardType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CCExpiry() As Date
            Get
                Return Me.CCExpiryField
            End Get
            Set
                ' Date.Equals compares ticks and ignores Kind. Assigning the same tick count with
                ' a different Kind counts as equal, so the field keeps its old Kind and no event
                ' is raised.
                If (Me.CCExpiryField.Equals(value) <> true) Then
                    Me.CCExpiryField = value
                    Me.RaisePropertyChanged("CCExpiry")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CCName() As String
            Get
                Return Me.CCNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CCNameField, value) <> true) Then
                    Me.CCNameField = value
                    Me.RaisePropertyChanged("CCName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CCNumber() As String
            Get
                Return Me.CCNumberField
            End Get
            Set
                ' Stored exactly as given. No format, length or checksum test is applied, and an
                ' empty string is a distinct reference from Nothing, so switching between them
                ' raises the event.
                If (Object.ReferenceEquals(Me.CCNumberField, value) <> true) Then
                    Me.CCNumberField = value
                    Me.RaisePropertyChanged("CCNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreditLimit() As Double
            Get
                Return Me.CreditLimitField
            End Get
            Set
                If (Me.CreditLimitField.Equals(value) <> true) Then
                    Me.CreditLimitField = value
                    Me.RaisePropertyChanged("CreditLimit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CurrentInvoicedAmount() As Double
            Get
                Return Me.CurrentInvoicedAmountField
            End Get
            Set
                If (Me.CurrentInvoicedAmountField.Equals(value) <> true) Then
                    Me.CurrentInvoicedAmountField = value
                    Me.RaisePropertyChanged("CurrentInvoicedAmount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerID() As Integer
            Get
                Return Me.CustomerIDField
            End Get
            Set
                ' Plain integer comparison. Setting 5 over 0 stores the value and notifies once;
                ' setting 5 again does nothing.
                If (Me.CustomerIDField.Equals(value) <> true) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerSince() As Date
            Get
                Return Me.CustomerSinceField
            End Get
            Set
                If (Me.CustomerSinceField.Equals(value) <> true) Then
                    Me.CustomerSinceField = value
                    Me.RaisePropertyChanged("CustomerSince")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DoNotChangePaymentTypeID() As Boolean
            Get
                Return Me.DoNotChangePaymentTypeIDField
            End Get
            Set
                ' The flag is only stored. The PaymentTypeID setter never reads it, so
                ' PaymentTypeID can still be changed while this is True.
                If (Me.DoNotChangePaymentTypeIDField.Equals(value) <> true) Then
                    Me.DoNotChangePaymentTypeIDField = value
                    Me.RaisePropertyChanged("DoNotChangePaymentTypeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Due() As Double
            Get
                Return Me.DueField
            End Get
            Set
                If (Me.DueField.Equals(value) <> true) Then
                    Me.DueField = value
                    Me.RaisePropertyChanged("Due")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastUpdated() As Date
            Get
                Return Me.LastUpdatedField
            End Get
            Set
                ' Not refreshed when other properties change. It only changes when assigned
                ' directly or by deserialization.
                If (Me.LastUpdatedField.Equals(value) <> true) Then
                    Me.LastUpdatedField = value
                    Me.RaisePropertyChanged("LastUpdated")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MYOBCardID() As String
            Get
                Return Me.MYOBCardIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MYOBCardIDField, value) <> true) Then
                    Me.MYOBCardIDField = value
                    Me.RaisePropertyChanged("MYOBCardID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MYOBDataID() As Integer
            Get
                Return Me.MYOBDataIDField
            End Get
            Set
                If (Me.MYOBDataIDField.Equals(value) <> true) Then
                    Me.MYOBDataIDField = value
                    Me.RaisePropertyChanged("MYOBDataID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MYOBName() As String
            Get
                Return Me.MYOBNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MYOBNameField, value) <> true) Then
                    Me.MYOBNameField = value
                    Me.RaisePropertyChanged("MYOBName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Notes() As String
            Get
                Return Me.NotesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotesField, value) <> true) Then
                    Me.NotesField = value
                    Me.RaisePropertyChanged("Notes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OnHold() As Boolean
            Get
                Return Me.OnHoldField
            End Get
            Set
                ' Booleans notify only on an actual toggle. Setting True over False raises the
                ' event once, and further True assignments are ignored.
                If (Me.OnHoldField.Equals(value) <> true) Then
                    Me.OnHoldField = value
                    Me.RaisePropertyChanged("OnHold")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentDays() As Integer
            Get
                Return Me.PaymentDaysField
            End Get
            Set
                ' Any Integer is accepted, including 0 and negative numbers. No range is enforced.
                If (Me.PaymentDaysField.Equals(value) <> true) Then
                    Me.PaymentDaysField = value
                    Me.RaisePropertyChanged("PaymentDays")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentDue() As Double
            Get
                Return Me.PaymentDueField
            End Get
            Set
                If (Me.PaymentDueField.Equals(value) <> true) Then
                    Me.PaymentDueField = value
                    Me.RaisePropertyChanged("PaymentDue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentMethod() As String
            Get
                Return Me.PaymentMethodField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PaymentMethodField, value) <> true) Then
                    Me.PaymentMethodField = value
                    Me.RaisePropertyChanged("PaymentMethod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentTypeID() As Integer
            Get
                Return Me.PaymentTypeIDField
            End Get
            Set
                ' Assigned unconditionally when it differs, regardless of
                ' DoNotChangePaymentTypeID.
                If (Me.PaymentTypeIDField.Equals(value) <> true) Then
                    Me.PaymentTypeIDField = value
                    Me.RaisePropertyChanged("PaymentTypeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdateVer() As Byte()
            Get
                Return Me.UpdateVerField
            End Get
            Set
                ' Arrays are compared by reference. Changing a byte inside the array returned by
                ' the getter alters the stored value with no event. Assigning a new array with
                ' identical bytes is seen as a change and notifies. To signal a change, assign a
                ' new array.
                If (Object.ReferenceEquals(Me.UpdateVerField, value) <> true) Then
                    Me.UpdateVerField = value
                    Me.RaisePropertyChanged("UpdateVer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdatedBy() As Integer
            Get
                Return Me.UpdatedByField
            End Get
            Set
                If (Me.UpdatedByField.Equals(value) <> true) Then
                    Me.UpdatedByField = value
                    Me.RaisePropertyChanged("UpdatedBy")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised synchronously on the thread that runs the setter, once per actual change.
        ''' Bindings and other listeners subscribe here.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent with no subscribers does nothing, so setters work without listeners. If a
        ''' handler throws, the exception leaves the setter after the field has already been
        ''' updated, so the object keeps the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Record sent over the wire under the contract name Supplier, built on the same field,
    ''' property and notification pattern as MYOBData. It adds Decimal values, a String() list and
    ''' separate name and contact parts. As with MYOBData, the Name argument, not the class name,
    ''' must match the service.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Supplier", [Namespace]:="http://schemas.datacontract.org/2004/07/Braletix.Library.DAL"),  _
     System.SerializableAttribute()>  _
    Public Class Supplier
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Belongs to each Supplier instance alone. Unknown elements received for one supplier are
        ''' written back only with that same object.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ABNField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ACNField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountNoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountingIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddressField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AlwaysAvailableField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BSBField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountryField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FaxField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsIndividualField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastSyncField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdatedField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PostCodeField As String
        
        ''' <summary>
        ''' Decimal fields default to 0D when missing from a field-based stream. No bounds are
        ''' applied to the value here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RatingField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SMSMobileField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecondMobileField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecondaryEmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StateField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SuburbField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SupTagsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SupplierIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SupplierTypeIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdateVerField() As Byte
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedByField As Integer
        
        ''' <summary>
        ''' Defaults to Nothing, not an empty array, when absent, so callers enumerating it must
        ''' handle Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedFieldsField() As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VolumeDiscountField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WWWField As String
        
        ''' <summary>
        ''' Plain pass-through like MYOBData's: it is hidden from property grids and raises no
        ''' PropertyChanged when replaced.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ABN() As String
            Get
                Return Me.ABNField
            End Get
            Set
                ' Supplier's string properties use the same reference comparison as MYOBData's, so
                ' an equal but separately built string still notifies.
                If (Object.ReferenceEquals(Me.ABNField, value) <> true) Then
                    Me.ABNField = value
                    Me.RaisePropertyChanged("ABN")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ACN() As String
            Get
                Return Me.ACNField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ACNField, value) <> true) Then
                    Me.ACNField = value
                    Me.RaisePropertyChanged("ACN")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountName() As String
            Get
                Return Me.AccountNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccountNameField, value) <> true) Then
                    Me.AccountNameField = value
                    Me.RaisePropertyChanged("AccountName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountNo() As String
            Get
                Return Me.AccountNoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccountNoField, value) <> true) Then
                    Me.AccountNoField = value
                    Me.RaisePropertyChanged("AccountNo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountingID() As String
            Get
                Return Me.AccountingIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccountingIDField, value) <> true) Then
                    Me.AccountingIDField = value
                    Me.RaisePropertyChanged("AccountingID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Address() As String
            Get
                Return Me.AddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AddressField, value) <> true) Then
                    Me.AddressField = value
                    Me.RaisePropertyChanged("Address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AlwaysAvailable() As Boolean
            Get
                Return Me.AlwaysAvailableField
            End Get
            Set
                ' Stored independently of every other property; nothing reads this flag here.
                If (Me.AlwaysAvailableField.Equals(value) <> true) Then
                    Me.AlwaysAvailableField = value
                    Me.RaisePropertyChanged("AlwaysAvailable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BSB() As String
            Get
                Return Me.BSBField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BSBField, value) <> true) Then
                    Me.BSBField = value
                    Me.RaisePropertyChanged("BSB")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Country() As Integer
            Get
                Return Me.CountryField
            End Get
            Set
                ' Country and State are plain Integers with no check against any list, so any
                ' value, including 0 and negatives, is stored.
                If (Me.CountryField.Equals(value) <> true) Then
                    Me.CountryField = value
                    Me.RaisePropertyChanged("Country")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Fax() As String
            Get
                Return Me.FaxField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FaxField, value) <> true) Then
                    Me.FaxField = value
                    Me.RaisePropertyChanged("Fax")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                ' FirstName, LastName and Name are set independently. Changing FirstName does not
                ' rebuild Name or raise a change for it.
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsIndividual() As Boolean
            Get
                Return Me.IsIndividualField
            End Get
            Set
                ' Toggling this does not clear or fill the name fields; it is only stored and
                ' announced.
                If (Me.IsIndividualField.Equals(value) <> true) Then
                    Me.IsIndividualField = value
                    Me.RaisePropertyChanged("IsIndividual")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastSync() As Date
            Get
                Return Me.LastSyncField
            End Get
            Set
                ' Compared by ticks like every Date here. Re-sending the same instant with another
                ' Kind is ignored, and the stored Kind stays as it was.
                If (Me.LastSyncField.Equals(value) <> true) Then
                    Me.LastSyncField = value
                    Me.RaisePropertyChanged("LastSync")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastUpdated() As Date
            Get
                Return Me.LastUpdatedField
            End Get
            Set
                If (Me.LastUpdatedField.Equals(value) <> true) Then
                    Me.LastUpdatedField = value
                    Me.RaisePropertyChanged("LastUpdated")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Phone() As String
            Get
                Return Me.PhoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneField, value) <> true) Then
                    Me.PhoneField = value
                    Me.RaisePropertyChanged("Phone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PostCode() As String
            Get
                Return Me.PostCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PostCodeField, value) <> true) Then
                    Me.PostCodeField = value
                    Me.RaisePropertyChanged("PostCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rating() As Decimal
            Get
                Return Me.RatingField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale. With 1.0D stored,
                ' assigning 1.00D is treated as equal, so the field keeps 1.0D, raises no event,
                ' and serializes with the old scale.
                If (Me.RatingField.Equals(value) <> true) Then
                    Me.RatingField = value
                    Me.RaisePropertyChanged("Rating")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SMSMobile() As String
            Get
                Return Me.SMSMobileField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SMSMobileField, value) <> true) Then
                    Me.SMSMobileField = value
                    Me.RaisePropertyChanged("SMSMobile")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SecondMobile() As String
            Get
                Return Me.SecondMobileField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecondMobileField, value) <> true) Then
                    Me.SecondMobileField = value
                    Me.RaisePropertyChanged("SecondMobile")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SecondaryEmail() As String
            Get
                Return Me.SecondaryEmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecondaryEmailField, value) <> true) Then
                    Me.SecondaryEmailField = value
                    Me.RaisePropertyChanged("SecondaryEmail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property State() As Integer
            Get
                Return Me.StateField
            End Get
            Set
                ' Same as Country: an unchecked Integer, stored as given.
                If (Me.StateField.Equals(value) <> true) Then
                    Me.StateField = value
                    Me.RaisePropertyChanged("State")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Suburb() As String
            Get
                Return Me.SuburbField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SuburbField, value) <> true) Then
                    Me.SuburbField = value
                    Me.RaisePropertyChanged("Suburb")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SupTags() As String
            Get
                Return Me.SupTagsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SupTagsField, value) <> true) Then
                    Me.SupTagsField = value
                    Me.RaisePropertyChanged("SupTags")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SupplierID() As Integer
            Get
                Return Me.SupplierIDField
            End Get
            Set
                If (Me.SupplierIDField.Equals(value) <> true) Then
                    Me.SupplierIDField = value
                    Me.RaisePropertyChanged("SupplierID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SupplierTypeID() As Integer
            Get
                Return Me.SupplierTypeIDField
            End Get
            Set
                If (Me.SupplierTypeIDField.Equals(value) <> true) Then
                    Me.SupplierTypeIDField = value
                    Me.RaisePropertyChanged("SupplierTypeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdateVer() As Byte()
            Get
                Return Me.UpdateVerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UpdateVerField, value) <> true) Then
                    Me.UpdateVerField = value
                    Me.RaisePropertyChanged("UpdateVer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdatedBy() As Integer
            Get
                Return Me.UpdatedByField
            End Get
            Set
                ' Only stored. The setters of other properties never update it.
                If (Me.UpdatedByField.Equals(value) <> true) Then
                    Me.UpdatedByField = value
                    Me.RaisePropertyChanged("UpdatedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdatedFields() As String()
            Get
                Return Me.UpdatedFieldsField
            End Get
            Set
                ' The list is not maintained by the other setters; changing Email does not add
                ' "Email" here. Because arrays are compared by reference, replacing an element
                ' inside the current array raises nothing, while assigning a new array raises the
                ' event even if its contents match.
                If (Object.ReferenceEquals(Me.UpdatedFieldsField, value) <> true) Then
                    Me.UpdatedFieldsField = value
                    Me.RaisePropertyChanged("UpdatedFields")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VolumeDiscount() As Decimal
            Get
                Return Me.VolumeDiscountField
            End Get
            Set
                ' Negative values and values above 100 are accepted as is; nothing here clamps or
                ' validates the Decimal.
                If (Me.VolumeDiscountField.Equals(value) <> true) Then
                    Me.VolumeDiscountField = value
                    Me.RaisePropertyChanged("VolumeDiscount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WWW() As String
            Get
                Return Me.WWWField
            End Get
            Set
                ' The last contract member in alphabetical order. Like the other strings, it
                ' notifies whenever the reference changes.
                If (Object.ReferenceEquals(Me.WWWField, value) <> true) Then
                    Me.WWWField = value
                    Me.RaisePropertyChanged("WWW")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Supplier's own event, separate from MYOBData's. Handlers attached to one class never see
        ''' the other's changes.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Listeners receive exactly the string literal each setter passes. If a property is
        ''' renamed and its literal is not updated to match, bindings keyed on the new name stop
        ''' refreshing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
