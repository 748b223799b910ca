' Defines two data contracts, CompositeType and Customer, that DataContractSerializer maps to and
' from service messages by contract name and namespace. Each DataMember property returns its
' backing field directly. On set, it writes the field and raises PropertyChanged only when the new
' value differs, so bound views refresh once per real change. Value-typed members are compared
' with Equals and reference-typed members with ReferenceEquals, and that choice decides when an
' assignment counts as a change. ExtensionData holds any members an incoming message carries that
' these classes do not declare, so they can be written back out on the next send.
Option Strict On
Option Explicit On


Namespace WCF
    
    ''' <summary>
    ''' The Name and Namespace given to DataContractAttribute must match the contract the service
    ''' publishes. If either differs, the serializer treats the incoming elements as unknown, they
    ''' land in ExtensionData, and every declared property keeps its type default.
    ''' SerializableAttribute separately lets field-based serializers persist the private fields.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CompositeType", [Namespace]:="http://schemas.datacontract.org/2004/07/_dorvirio.ClientWCF")  _
    > _
    Public Class CompositeType
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of field-based serialization. DataContractSerializer fills
        ''' and reads it through the IExtensibleDataObject interface instead, so it is unaffected by
        ''' this attribute.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-based deserialization accept a stream that lacks this field.
        ''' The field then keeps its type default, here False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BoolValueField As Boolean
        
        ''' <summary>
        ''' Stays Nothing when a field-based stream omits it, for the same reason as the Boolean
        ''' field above.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StringValueField As String
        
        ''' <summary>
        ''' Raised synchronously on the thread that performs the set. With no subscribers RaiseEvent
        ''' does nothing, so the setters work with no listener attached.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The serializer assigns this on read and consults it on write. Replacing or clearing it
        ''' before the object is sent back drops the undeclared members the service supplied.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name argument, the wire member name is the property name. Renaming the property
        ''' therefore changes the contract. With no Order argument, members are written in ordinal
        ''' name order, so BoolValue precedes StringValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BoolValue() As Boolean
            Get
                Return Me.BoolValueField
            End Get
            Set
                ' Boolean.Equals compares values. Assigning True to a property that is already
                ' True writes nothing and raises no event; only a flip between False and True
                ' does.
                If (Me.BoolValueField.Equals(value) <> True) Then
                    Me.BoolValueField = value
                    ' This string must match the property name exactly. Listeners such as data
                    ' bindings look the property up by this name, so a mismatch means anyone
                    ' watching BoolValue never hears of the change.
                    Me.RaisePropertyChanged("BoolValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StringValue() As String
            Get
                Return Me.StringValueField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. A different String object holding
                ' the same characters counts as a change and raises the event. Assigning Nothing
                ' over Nothing, or the same instance again, does not.
                If (Object.ReferenceEquals(Me.StringValueField, value) <> True) Then
                    Me.StringValueField = value
                    Me.RaisePropertyChanged("StringValue")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Setters call this only after the field is stored, so a handler that reads the property
        ''' during the event sees the new value. A new PropertyChangedEventArgs is built on each
        ''' call.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Follows the same contract pattern as CompositeType, with its own Name and Namespace. Those
    ''' values, not the class name, identify the type on the wire. The class can be renamed without
    ''' affecting messages, but changing either value stops incoming data from mapping onto these
    ''' properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Customer", [Namespace]:="http://schemas.datacontract.org/2004/07/Braletix.Library.DAL")  _
    > _
    Public Class Customer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Every field carries OptionalField, so a field-based stream missing any of them still
        ''' deserializes. String fields then stay Nothing, Integer and Decimal fields 0, Boolean
        ''' fields False, and Date fields Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ABNField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ACNField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountingIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddressField As String
        
        ''' <summary>
        ''' When the message has no value for it, an Integer member keeps 0. That cannot be told
        ''' apart from a real 0 sent by the service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CSalePersonIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CSiteAddressIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountryField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CusTagsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustOrderNumRequiredField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerAbbreviationField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerTypeIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FaxField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsActiveField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsIndividualField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        ''' <summary>
        ''' An unset Date member holds Date.MinValue until a message or a caller supplies a value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastSyncField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdatedField As Date
        
        ''' <summary>
        ''' Holds a nested contract object. It is Nothing when the message omits it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MYOBDataField As MYOBData
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PostCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PriceListIDField As Integer
        
        ''' <summary>
        ''' A Decimal member read from a message keeps the scale it arrived with; when the member is
        ''' absent it defaults to 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RatingField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequiresJobNumberField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StateField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SuburbField As String
        
        ''' <summary>
        ''' DataContractSerializer writes a Byte array member as a single Base64 text value rather
        ''' than as a list of elements.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdateVerField() As Byte
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedByField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VolumeDiscountField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WWWField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private isRequirePaperWorkField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private isShowTollField As Boolean
        
        ''' <summary>
        ''' One event serves every data property of Customer. Handlers read
        ''' PropertyChangedEventArgs.PropertyName to tell which one changed.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Plays the same round-trip role as CompositeType.ExtensionData. A Customer read from the
        ''' service and sent back with this left in place still carries the members this class does
        ''' not declare.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members go on the wire in ordinal name order, which puts uppercase letters before
        ''' lowercase: ABN, then ACN, then AccountingID, with isRequirePaperWork and isShowToll
        ''' last. A new member takes its place in that order, not where it is declared.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ABN() As String
            Get
                Return Me.ABNField
            End Get
            Set
                ' Assigning Nothing clears the field and raises the event, unless the field is
                ' already Nothing, in which case both references are equal and nothing happens.
                If (Object.ReferenceEquals(Me.ABNField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.ACNField, value) <> True) Then
                    Me.ACNField = value
                    Me.RaisePropertyChanged("ACN")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccountingID() As String
            Get
                Return Me.AccountingIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccountingIDField, value) <> True) Then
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
                ' Address is one String, while Suburb, State, PostCode and Country are separate
                ' members. Each raises its own event, so setting all five can fire up to five
                ' notifications in a row.
                If (Object.ReferenceEquals(Me.AddressField, value) <> True) Then
                    Me.AddressField = value
                    Me.RaisePropertyChanged("Address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CSalePersonId() As Integer
            Get
                Return Me.CSalePersonIdField
            End Get
            Set
                ' Integer.Equals compares values, so setting CSalePersonId to the number it
                ' already holds is a no-op. Any other number, including 0 or a negative one, is
                ' stored and announced.
                If (Me.CSalePersonIdField.Equals(value) <> True) Then
                    Me.CSalePersonIdField = value
                    Me.RaisePropertyChanged("CSalePersonId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CSiteAddressID() As Integer
            Get
                Return Me.CSiteAddressIDField
            End Get
            Set
                If (Me.CSiteAddressIDField.Equals(value) <> True) Then
                    Me.CSiteAddressIDField = value
                    Me.RaisePropertyChanged("CSiteAddressID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Country() As Integer
            Get
                Return Me.CountryField
            End Get
            Set
                ' Country holds an Integer, not text. A message without it leaves 0, which the
                ' setter treats like any other number.
                If (Me.CountryField.Equals(value) <> True) Then
                    Me.CountryField = value
                    Me.RaisePropertyChanged("Country")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CusTags() As String
            Get
                Return Me.CusTagsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CusTagsField, value) <> True) Then
                    Me.CusTagsField = value
                    Me.RaisePropertyChanged("CusTags")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustOrderNumRequired() As Boolean
            Get
                Return Me.CustOrderNumRequiredField
            End Get
            Set
                If (Me.CustOrderNumRequiredField.Equals(value) <> True) Then
                    Me.CustOrderNumRequiredField = value
                    Me.RaisePropertyChanged("CustOrderNumRequired")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerAbbreviation() As String
            Get
                Return Me.CustomerAbbreviationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomerAbbreviationField, value) <> True) Then
                    Me.CustomerAbbreviationField = value
                    Me.RaisePropertyChanged("CustomerAbbreviation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerID() As Integer
            Get
                Return Me.CustomerIDField
            End Get
            Set
                ' No setter in this class validates its value. CustomerID accepts any Integer, and
                ' nothing here stops it being changed after the object was read from the service.
                If (Me.CustomerIDField.Equals(value) <> True) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerTypeId() As Integer
            Get
                Return Me.CustomerTypeIdField
            End Get
            Set
                If (Me.CustomerTypeIdField.Equals(value) <> True) Then
                    Me.CustomerTypeIdField = value
                    Me.RaisePropertyChanged("CustomerTypeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                ' No format check is made. An empty String replacing Nothing counts as a change,
                ' because the two are different references.
                If (Object.ReferenceEquals(Me.EmailField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.FaxField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> True) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsActive() As Boolean
            Get
                Return Me.IsActiveField
            End Get
            Set
                If (Me.IsActiveField.Equals(value) <> True) Then
                    Me.IsActiveField = value
                    Me.RaisePropertyChanged("IsActive")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsIndividual() As Boolean
            Get
                Return Me.IsIndividualField
            End Get
            Set
                If (Me.IsIndividualField.Equals(value) <> True) Then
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
                If (Object.ReferenceEquals(Me.LastNameField, value) <> True) Then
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
                ' DateTime.Equals looks at ticks only. A value with the same ticks but a different
                ' Kind, such as Utc instead of Local, counts as unchanged, so the setter neither
                ' stores the new Kind nor raises the event.
                If (Me.LastSyncField.Equals(value) <> True) Then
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
                ' Uses the same ticks-only comparison as LastSync. A LastUpdated differing only in
                ' Kind is not stored.
                If (Me.LastUpdatedField.Equals(value) <> True) Then
                    Me.LastUpdatedField = value
                    Me.RaisePropertyChanged("LastUpdated")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MYOBData() As MYOBData
            Get
                Return Me.MYOBDataField
            End Get
            Set
                ' The nested object is compared by reference. Edits made inside it raise no
                ' PropertyChanged on this Customer; only assigning a different instance, or
                ' Nothing, does.
                If (Object.ReferenceEquals(Me.MYOBDataField, value) <> True) Then
                    Me.MYOBDataField = value
                    Me.RaisePropertyChanged("MYOBData")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' Name, FirstName and LastName are independent members. No setter derives one from
                ' the others, so the caller must keep them consistent.
                If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.PhoneField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.PostCodeField, value) <> True) Then
                    Me.PostCodeField = value
                    Me.RaisePropertyChanged("PostCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PriceListID() As Integer
            Get
                Return Me.PriceListIDField
            End Get
            Set
                If (Me.PriceListIDField.Equals(value) <> True) Then
                    Me.PriceListIDField = value
                    Me.RaisePropertyChanged("PriceListID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rating() As Decimal
            Get
                Return Me.RatingField
            End Get
            Set
                ' Decimal.Equals compares numeric value, so 1.0 and 1.00 are equal. Assigning 1.00
                ' over 1.0 keeps the stored 1.0, with its one-digit scale, and raises nothing.
                If (Me.RatingField.Equals(value) <> True) Then
                    Me.RatingField = value
                    Me.RaisePropertyChanged("Rating")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequiresJobNumber() As Boolean
            Get
                Return Me.RequiresJobNumberField
            End Get
            Set
                If (Me.RequiresJobNumberField.Equals(value) <> True) Then
                    Me.RequiresJobNumberField = value
                    Me.RaisePropertyChanged("RequiresJobNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property State() As Integer
            Get
                Return Me.StateField
            End Get
            Set
                ' Compared as an Integer, so only a different number fires the event.
                If (Me.StateField.Equals(value) <> True) Then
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
                If (Object.ReferenceEquals(Me.SuburbField, value) <> True) Then
                    Me.SuburbField = value
                    Me.RaisePropertyChanged("Suburb")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdateVer() As Byte()
            Get
                Return Me.UpdateVerField
            End Get
            Set
                ' An array is compared by reference. Changing bytes inside the current array is
                ' not seen by this setter, while a new array holding identical bytes counts as a
                ' change.
                If (Object.ReferenceEquals(Me.UpdateVerField, value) <> True) Then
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
                If (Me.UpdatedByField.Equals(value) <> True) Then
                    Me.UpdatedByField = value
                    Me.RaisePropertyChanged("UpdatedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VolumeDiscount() As Decimal
            Get
                Return Me.VolumeDiscountField
            End Get
            Set
                ' Uses the same numeric Decimal comparison as Rating. For example, 0.5 assigned
                ' over 0.50 leaves the field and its scale as they were.
                If (Me.VolumeDiscountField.Equals(value) <> True) Then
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
                If (Object.ReferenceEquals(Me.WWWField, value) <> True) Then
                    Me.WWWField = value
                    Me.RaisePropertyChanged("WWW")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property isRequirePaperWork() As Boolean
            Get
                Return Me.isRequirePaperWorkField
            End Get
            Set
                ' A lowercase initial makes this both the property name and the wire name as
                ' written. It also places the member after every uppercase-named member in the
                ' written order.
                If (Me.isRequirePaperWorkField.Equals(value) <> True) Then
                    Me.isRequirePaperWorkField = value
                    Me.RaisePropertyChanged("isRequirePaperWork")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property isShowToll() As Boolean
            Get
                Return Me.isShowTollField
            End Get
            Set
                If (Me.isShowTollField.Equals(value) <> True) Then
                    Me.isShowTollField = value
                    Me.RaisePropertyChanged("isShowToll")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Protected, so a derived class can announce its own properties through the same event.
        ''' The name is passed through unchanged, with no check that a property by that name exists.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
