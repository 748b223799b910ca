Option Explicit On
Option Infer Off
Option Strict On

Namespace WCF
    
    <System.Runtime.Serialization.DataContractAttribute(Name:="CustomerContact", [Namespace]:="http://schemas.datacontract.org/2004/07/Braletix.Library.DAL"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Partial Public Class CustomerContact
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' CustomerContact is a data contract. Each wire element takes its property's name, and no
        ''' Order is set, so members are written in alphabetical order. Renaming a property, or
        ''' changing the contract Name or Namespace above, stops elements matching the service's.
        ''' This field is left out of binary serialization, so unknown members survive only on the
        ''' data contract path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field, leaving
        ''' it at its default instead of failing. It has no effect on the data contract format,
        ''' where the DataMember on each property decides what is sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContactNameField As String
        
        ''' <summary>
        ''' Nothing on a new instance. The DataMember on ContactNumber keeps the default
        ''' EmitDefaultValue, so a Nothing value is still written, as an empty element marked nil,
        ''' rather than left out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContactNumberField As String
        
        ''' <summary>
        ''' Stored and sent as one String. Nothing in this class splits, trims or checks its
        ''' content, so any format rules belong to whoever builds or reads the value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CusContactTagsField As String
        
        ''' <summary>
        ''' Starts at 0. The property's DataMember leaves IsRequired False, so a reply that lacks
        ''' this element is accepted and the field stays 0, which callers cannot tell apart from a
        ''' real 0 sent by the service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerContactIDField As Integer
        
        ''' <summary>
        ''' Independent of SiteAddress.CustomerID. The two classes share only the name, and nothing
        ''' here copies one value into the other or checks that they match.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerIDField As Integer
        
        ''' <summary>
        ''' No format check is made anywhere in the class, so an empty string, or text with no at
        ''' sign, is stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' Not nullable, so when never set this holds Date.MinValue, and that value is what gets
        ''' sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdatedField As Date
        
        ''' <summary>
        ''' Serialized as ordinary element text, like the other String members, and the setter
        ''' stores exactly the value it receives.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PositionField As String
        
        ''' <summary>
        ''' Nothing until assigned.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdateVerField() As Byte
        
        ''' <summary>
        ''' An Integer defaulting to 0, like the ID fields. The setter accepts any value, negatives
        ''' included.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedByField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserNameField As String
        
        ''' <summary>
        ''' Wire order uses ordinal comparison, where every uppercase letter sorts before every
        ''' lowercase one. So this member and isEnableMobileDocket are written after UserName, not
        ''' between Email and LastUpdated as a case-blind sort would place them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private isAdministratorField As Boolean
        
        ''' <summary>
        ''' Defaults to False, and a missing element on read also leaves False, so callers see an
        ''' absent flag and an explicit False the same way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private isEnableMobileDocketField As Boolean
        
        ''' <summary>
        ''' Browsable(False) keeps this out of property grids and out of the columns a bound grid
        ''' generates from the type's properties.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Holds members the service sent that this contract does not declare, so sending
                ' the same instance back returns them unchanged.
                Return Me.extensionDataField
            End Get
            Set
                ' Replacing or clearing this raises no change event, unlike the data members.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Name, IsRequired or Order is given here. The element is therefore named ContactName,
        ''' may be absent on read, and takes its place by the ordinal rule noted at
        ''' isAdministratorField.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContactName() As String
            Get
                ' The serializer calls this getter when writing and the setter when reading. Any
                ' logic added to either one runs on every send and every receive, and for every
                ' property in both classes.
                Return Me.ContactNameField
            End Get
            Set
                ' This test is reference identity, not text. Assigning a different String with the
                ' same characters still stores it and raises the event, while assigning Nothing
                ' over Nothing does neither. Every String member in both classes behaves the same
                ' way.
                If (Object.ReferenceEquals(Me.ContactNameField, value) <> true) Then
                    Me.ContactNameField = value
                    ' The field is stored before the event fires, so a handler that reads the
                    ' property sees the new value.
                    Me.RaisePropertyChanged("ContactName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContactNumber() As String
            Get
                Return Me.ContactNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ContactNumberField, value) <> true) Then
                    Me.ContactNumberField = value
                    ' A handler that assigns ContactNumber again with a different reference runs
                    ' this setter re-entrantly. That raises a nested event before the outer
                    ' RaiseEvent returns, so handlers must cope with being called again
                    ' mid-handling.
                    Me.RaisePropertyChanged("ContactNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CusContactTags() As String
            Get
                Return Me.CusContactTagsField
            End Get
            Set
                ' An empty string and Nothing are different references. Switching between them is
                ' stored and raises the event, even though a bound text box may show both as
                ' blank.
                If (Object.ReferenceEquals(Me.CusContactTagsField, value) <> true) Then
                    Me.CusContactTagsField = value
                    Me.RaisePropertyChanged("CusContactTags")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written as integer text. A received value outside Integer range cannot be stored in this
        ''' field, and reading the reply fails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerContactID() As Integer
            Get
                Return Me.CustomerContactIDField
            End Get
            Set
                ' Integer equality is by value, so on a fresh instance assigning 0 over the
                ' default 0 raises nothing. Listeners see only real changes.
                If (Me.CustomerContactIDField.Equals(value) <> true) Then
                    Me.CustomerContactIDField = value
                    Me.RaisePropertyChanged("CustomerContactID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerID() As Integer
            Get
                Return Me.CustomerIDField
            End Get
            Set
                ' The value test matches CustomerContactID's: assigning 42 twice in a row raises
                ' the event once, on the first assignment only.
                If (Me.CustomerIDField.Equals(value) <> true) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                ' A value that differs only in letter case, such as a capitalised domain, is a new
                ' String and so is stored and reported. No case folding happens here.
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer writes the Date together with its Kind. A Utc value ends in Z, a Local
        ''' value carries the sending machine's offset, and an Unspecified value carries neither, so
        ''' the same ticks can be read differently by the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastUpdated() As Date
            Get
                Return Me.LastUpdatedField
            End Get
            Set
                ' Date.Equals compares tick counts only and ignores Kind. A value with the same
                ' ticks but marked Utc instead of Local counts as unchanged, so the stored Kind
                ' stays as it was.
                If (Me.LastUpdatedField.Equals(value) <> true) Then
                    Me.LastUpdatedField = value
                    Me.RaisePropertyChanged("LastUpdated")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The wire name is Password, and ordinal order places it after LastUpdated and before
        ''' Position, because a sorts before o in the second letter.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Position() As String
            Get
                Return Me.PositionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PositionField, value) <> true) Then
                    Me.PositionField = value
                    Me.RaisePropertyChanged("Position")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer writes the bytes as base64 text and writes Nothing as a nil element. An
        ''' empty array and Nothing therefore arrive as different things.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdateVer() As Byte()
            Get
                Return Me.UpdateVerField
            End Get
            Set
                ' On an array the reference test means a new array holding the same bytes counts
                ' as a change. Changing bytes inside the stored array raises nothing, because the
                ' getter hands out that same array.
                If (Object.ReferenceEquals(Me.UpdateVerField, value) <> true) Then
                    ' Only the reference is stored and the caller's array is not copied. Later
                    ' changes the caller makes to that array show up here without any event.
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
        ''' UserName is the last of the uppercase-initial names, so it is written just before
        ''' isAdministrator and isEnableMobileDocket.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' XML element names are case-sensitive, so the wire name keeps the lowercase i. The
        ''' service's element must be spelt the same way, or the value is not read and the flag
        ''' stays False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property isAdministrator() As Boolean
            Get
                Return Me.isAdministratorField
            End Get
            Set
                ' On a fresh instance, assigning False matches the default and raises nothing.
                If (Me.isAdministratorField.Equals(value) <> true) Then
                    Me.isAdministratorField = value
                    Me.RaisePropertyChanged("isAdministrator")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property isEnableMobileDocket() As Boolean
            Get
                Return Me.isEnableMobileDocketField
            End Get
            Set
                If (Me.isEnableMobileDocketField.Equals(value) <> true) Then
                    Me.isEnableMobileDocketField = value
                    Me.RaisePropertyChanged("isEnableMobileDocket")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously inside the setter, on the thread that assigned the value. A
        ''' handler that throws leaves the new value stored and makes the assignment throw.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' propertyName must spell the property exactly as declared, case included, because
        ''' listeners match on the string. A misspelt name leaves bound controls showing the old
        ''' value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached. Data contract deserialization
            ' sets values through these property setters, but a freshly created instance has no
            ' handlers yet, so nothing is notified then.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Name:="SiteAddress", [Namespace]:="http://schemas.datacontract.org/2004/07/Braletix.Library.DAL"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Partial Public Class SiteAddress
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' SiteAddress follows the same contract rules as CustomerContact. Property names are the
        ''' wire names, written in alphabetical order, and the Name and Namespace above must match
        ''' the service's. Unknown members are kept only on the data contract path, never by binary
        ''' serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' No field here has an initializer. Instances created by the serializer, which skips
        ''' constructors, start from the same type defaults as instances made with New: False here,
        ''' 0 for numbers, Nothing for Strings.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AutoAddField As Boolean
        
        ''' <summary>
        ''' Nothing in this class ties the corner fields to hasCorner. Each one is set, raised and
        ''' sent on its own, whatever hasCorner holds.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CornerStreetNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CornerStreetTypeField As String
        
        ''' <summary>
        ''' A field of its own, unrelated in code to CustomerContact.CustomerID. Both default to 0
        ''' and are never compared.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerIDField As Integer
        
        ''' <summary>
        ''' Independent of EX_TollRate. Neither setter reads the other field, so a rate can be sent
        ''' while this flag is False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_ApplyTollsField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_ChargeFuelLevyField As Boolean
        
        ''' <summary>
        ''' Decimal here, while EstimatedTravelTime is Double. Under Option Strict On, moving a
        ''' Double in needs CDec, which throws OverflowException for NaN or infinity.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_ContractualTravelTimeField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_CrewTravelField As Decimal
        
        ''' <summary>
        ''' Nothing here means no end hour is set, which is kept apart from any real Date, including
        ''' Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_EndWorkingHourField As Global.System.Nullable(Of Date)
        
        ''' <summary>
        ''' No range check is made, so values such as 150 or -5 are stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_HandlingFeePercentField As Decimal
        
        ''' <summary>
        ''' Stored apart from EX_isIncludeLAHA. No code here reads one of them when the other
        ''' changes, so both are always written as they stand.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_LAHAField As Decimal
        
        ''' <summary>
        ''' An Integer, unlike the Decimal amounts around it, so fractions cannot be held. VB's CInt
        ''' rounds halves to even: CInt(2.5) gives 2 and CInt(3.5) gives 4.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_LunchDefaultField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_LunchIncludedField As Boolean
        
        ''' <summary>
        ''' Decimal keeps 28 to 29 significant digits and nothing here rounds to cents, so 12.345 is
        ''' stored and sent with all three decimal places.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_MeetingRateField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_Minimum130TField As Short
        
        ''' <summary>
        ''' Separate from SiteNotes. Both are free text, and this class applies no length limit to
        ''' either.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_NotesField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_OvertimeRateField As Decimal
        
        ''' <summary>
        ''' 0 on a new instance, and also when the reply omits the element, because IsRequired is
        ''' left False on its DataMember.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_PriceListIdField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_SiteAllowanceField As Decimal
        
        ''' <summary>
        ''' Kept apart from EX_SiteAllowance. Setting this flag does not alter the amount, which is
        ''' still written out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_SiteAllowanceNoChargeField As Boolean
        
        ''' <summary>
        ''' Independent of StandDownNonWorkingDays. The Decimal amount and the Boolean flag are set
        ''' and sent without reference to each other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_StandDownField As Decimal
        
        ''' <summary>
        ''' Nothing means no start hour is set, as with the end hour.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_StartWorkingHourField As Global.System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_TollRateField As Decimal
        
        ''' <summary>
        ''' Written after EX_TollRate even though its name starts lowercase after the prefix,
        ''' because under ordinal order i sorts after T. All EX_ names sort before
        ''' EstimatedTravelTime, since X comes before s.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EX_isIncludeLAHAField As Boolean
        
        ''' <summary>
        ''' Double holds binary fractions, so 0.1 plus 0.2 does not equal a stored 0.3. Assigning
        ''' that sum over 0.3 is stored and raises the event, although both print alike at low
        ''' precision.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EstimatedTravelTimeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsLotField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Kept as text, so leading zeros are stored as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PostalCodeField As String
        
        ''' <summary>
        ''' S_isArchive is written after PostalCode and before SiteAddressID. Comparing with Site,
        ''' the underscore sorts before the letter i in ordinal order.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private S_isArchiveField As Boolean
        
        ''' <summary>
        ''' 0 on a new instance. The class treats 0 like any other value and gives it no meaning.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SiteAddressIDField As Integer
        
        ''' <summary>
        ''' Text rather than a number, so values with letters, dashes or leading zeros keep their
        ''' exact form.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SiteJobNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SiteNotesField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StandDownNonWorkingDaysField As Boolean
        
        ''' <summary>
        ''' Any Integer is accepted. This class holds no list of allowed values and no names for
        ''' them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StateField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StreetNameField As String
        
        ''' <summary>
        ''' Kept as text, so values such as 12A or a leading zero are stored as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StreetNumField As String
        
        ''' <summary>
        ''' StreetType and CornerStreetType are separate Strings, with no shared list of allowed
        ''' values in this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StreetTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SuburbField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UBDRefField As String
        
        ''' <summary>
        ''' No range check is made, so negative values are stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkingDaysField As Integer
        
        ''' <summary>
        ''' Its lowercase first letter puts hasCorner last in the written order, after WorkingDays.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private hasCornerField As Boolean
        
        ''' <summary>
        ''' Browsable affects only designers and grids. The serializer still fills and reads this
        ''' property whenever a SiteAddress is sent or received.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written first, since AutoAdd sorts ahead of every other member name in this contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AutoAdd() As Boolean
            Get
                Return Me.AutoAddField
            End Get
            Set
                If (Me.AutoAddField.Equals(value) <> true) Then
                    Me.AutoAddField = value
                    Me.RaisePropertyChanged("AutoAdd")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CornerStreetName() As String
            Get
                Return Me.CornerStreetNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CornerStreetNameField, value) <> true) Then
                    Me.CornerStreetNameField = value
                    Me.RaisePropertyChanged("CornerStreetName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CornerStreetType() As String
            Get
                Return Me.CornerStreetTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CornerStreetTypeField, value) <> true) Then
                    Me.CornerStreetTypeField = value
                    Me.RaisePropertyChanged("CornerStreetType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerID() As Integer
            Get
                Return Me.CustomerIDField
            End Get
            Set
                If (Me.CustomerIDField.Equals(value) <> true) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_ApplyTolls() As Boolean
            Get
                Return Me.EX_ApplyTollsField
            End Get
            Set
                If (Me.EX_ApplyTollsField.Equals(value) <> true) Then
                    Me.EX_ApplyTollsField = value
                    Me.RaisePropertyChanged("EX_ApplyTolls")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_ChargeFuelLevy() As Boolean
            Get
                Return Me.EX_ChargeFuelLevyField
            End Get
            Set
                If (Me.EX_ChargeFuelLevyField.Equals(value) <> true) Then
                    Me.EX_ChargeFuelLevyField = value
                    Me.RaisePropertyChanged("EX_ChargeFuelLevy")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal members are written as decimal text in the invariant culture. The separator is
        ''' always a period, whatever the machine's regional settings.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_ContractualTravelTime() As Decimal
            Get
                Return Me.EX_ContractualTravelTimeField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale. With 1.0 stored,
                ' assigning 1.00 raises nothing and the field keeps 1.0, so the value written out
                ' later keeps one decimal place. Every Decimal member here behaves the same way.
                If (Me.EX_ContractualTravelTimeField.Equals(value) <> true) Then
                    Me.EX_ContractualTravelTimeField = value
                    Me.RaisePropertyChanged("EX_ContractualTravelTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_CrewTravel() As Decimal
            Get
                Return Me.EX_CrewTravelField
            End Get
            Set
                If (Me.EX_CrewTravelField.Equals(value) <> true) Then
                    Me.EX_CrewTravelField = value
                    Me.RaisePropertyChanged("EX_CrewTravel")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing is written as a nil element, and a nil element reads back as Nothing, so the
        ''' unset state survives a round trip. The full Date is sent, not just the time of day.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_EndWorkingHour() As Global.System.Nullable(Of Date)
            Get
                Return Me.EX_EndWorkingHourField
            End Get
            Set
                ' Nullable.Equals treats Nothing against Nothing as equal and a Date against
                ' Nothing as different. Clearing a set hour raises the event; clearing an empty
                ' one does not. When both hold a Date, only ticks are compared, as with
                ' LastUpdated.
                If (Me.EX_EndWorkingHourField.Equals(value) <> true) Then
                    Me.EX_EndWorkingHourField = value
                    Me.RaisePropertyChanged("EX_EndWorkingHour")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_HandlingFeePercent() As Decimal
            Get
                Return Me.EX_HandlingFeePercentField
            End Get
            Set
                If (Me.EX_HandlingFeePercentField.Equals(value) <> true) Then
                    Me.EX_HandlingFeePercentField = value
                    Me.RaisePropertyChanged("EX_HandlingFeePercent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_LAHA() As Decimal
            Get
                Return Me.EX_LAHAField
            End Get
            Set
                If (Me.EX_LAHAField.Equals(value) <> true) Then
                    Me.EX_LAHAField = value
                    Me.RaisePropertyChanged("EX_LAHA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_LunchDefault() As Integer
            Get
                Return Me.EX_LunchDefaultField
            End Get
            Set
                If (Me.EX_LunchDefaultField.Equals(value) <> true) Then
                    Me.EX_LunchDefaultField = value
                    Me.RaisePropertyChanged("EX_LunchDefault")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_LunchIncluded() As Boolean
            Get
                Return Me.EX_LunchIncludedField
            End Get
            Set
                If (Me.EX_LunchIncludedField.Equals(value) <> true) Then
                    Me.EX_LunchIncludedField = value
                    Me.RaisePropertyChanged("EX_LunchIncluded")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_MeetingRate() As Decimal
            Get
                Return Me.EX_MeetingRateField
            End Get
            Set
                If (Me.EX_MeetingRateField.Equals(value) <> true) Then
                    Me.EX_MeetingRateField = value
                    Me.RaisePropertyChanged("EX_MeetingRate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_Minimum130T() As Short
            Get
                Return Me.EX_Minimum130TField
            End Get
            Set
                ' Short holds -32768 to 32767. With Option Strict On, an Integer needs an explicit
                ' conversion to go in, and CShort(40000) throws OverflowException.
                If (Me.EX_Minimum130TField.Equals(value) <> true) Then
                    Me.EX_Minimum130TField = value
                    Me.RaisePropertyChanged("EX_Minimum130T")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_Notes() As String
            Get
                Return Me.EX_NotesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EX_NotesField, value) <> true) Then
                    Me.EX_NotesField = value
                    Me.RaisePropertyChanged("EX_Notes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_OvertimeRate() As Decimal
            Get
                Return Me.EX_OvertimeRateField
            End Get
            Set
                If (Me.EX_OvertimeRateField.Equals(value) <> true) Then
                    Me.EX_OvertimeRateField = value
                    Me.RaisePropertyChanged("EX_OvertimeRate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is a Long, unlike the Integer IDs in these classes, so values above 2,147,483,647
        ''' fit. Copying it into an Integer needs an explicit conversion that throws on overflow.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_PriceListId() As Long
            Get
                Return Me.EX_PriceListIdField
            End Get
            Set
                If (Me.EX_PriceListIdField.Equals(value) <> true) Then
                    Me.EX_PriceListIdField = value
                    Me.RaisePropertyChanged("EX_PriceListId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_SiteAllowance() As Decimal
            Get
                Return Me.EX_SiteAllowanceField
            End Get
            Set
                If (Me.EX_SiteAllowanceField.Equals(value) <> true) Then
                    Me.EX_SiteAllowanceField = value
                    Me.RaisePropertyChanged("EX_SiteAllowance")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_SiteAllowanceNoCharge() As Boolean
            Get
                Return Me.EX_SiteAllowanceNoChargeField
            End Get
            Set
                If (Me.EX_SiteAllowanceNoChargeField.Equals(value) <> true) Then
                    Me.EX_SiteAllowanceNoChargeField = value
                    Me.RaisePropertyChanged("EX_SiteAllowanceNoCharge")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_StandDown() As Decimal
            Get
                Return Me.EX_StandDownField
            End Get
            Set
                If (Me.EX_StandDownField.Equals(value) <> true) Then
                    Me.EX_StandDownField = value
                    Me.RaisePropertyChanged("EX_StandDown")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No check is made here that the start comes before EX_EndWorkingHour. A start of 17:00
        ''' with an end of 08:00 is stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_StartWorkingHour() As Global.System.Nullable(Of Date)
            Get
                Return Me.EX_StartWorkingHourField
            End Get
            Set
                If (Me.EX_StartWorkingHourField.Equals(value) <> true) Then
                    Me.EX_StartWorkingHourField = value
                    Me.RaisePropertyChanged("EX_StartWorkingHour")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_TollRate() As Decimal
            Get
                Return Me.EX_TollRateField
            End Get
            Set
                If (Me.EX_TollRateField.Equals(value) <> true) Then
                    Me.EX_TollRateField = value
                    Me.RaisePropertyChanged("EX_TollRate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EX_isIncludeLAHA() As Boolean
            Get
                Return Me.EX_isIncludeLAHAField
            End Get
            Set
                If (Me.EX_isIncludeLAHAField.Equals(value) <> true) Then
                    Me.EX_isIncludeLAHAField = value
                    Me.RaisePropertyChanged("EX_isIncludeLAHA")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written as double text, where NaN appears as NaN and infinities as INF and -INF.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EstimatedTravelTime() As Double
            Get
                Return Me.EstimatedTravelTimeField
            End Get
            Set
                ' Double.Equals counts NaN as equal to NaN, so assigning NaN a second time raises
                ' nothing. It also counts 0.0 and -0.0 as equal, so a change in the sign of zero
                ' is neither stored nor reported.
                If (Me.EstimatedTravelTimeField.Equals(value) <> true) Then
                    Me.EstimatedTravelTimeField = value
                    Me.RaisePropertyChanged("EstimatedTravelTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsLot() As Boolean
            Get
                Return Me.IsLotField
            End Get
            Set
                If (Me.IsLotField.Equals(value) <> true) Then
                    Me.IsLotField = value
                    Me.RaisePropertyChanged("IsLot")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The element named Name inside a SiteAddress is a data member. It has nothing to do with
        ''' the contract Name given on the class.
        ''' </summary>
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
        Public Property PostalCode() As String
            Get
                Return Me.PostalCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PostalCodeField, value) <> true) Then
                    Me.PostalCodeField = value
                    Me.RaisePropertyChanged("PostalCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' False on a new instance and when a reply omits the element, so an absent flag reads the
        ''' same as an explicit False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property S_isArchive() As Boolean
            Get
                Return Me.S_isArchiveField
            End Get
            Set
                If (Me.S_isArchiveField.Equals(value) <> true) Then
                    Me.S_isArchiveField = value
                    Me.RaisePropertyChanged("S_isArchive")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' 0 on a new instance and when the reply omits it. This class does not treat 0 as special.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SiteAddressID() As Integer
            Get
                Return Me.SiteAddressIDField
            End Get
            Set
                If (Me.SiteAddressIDField.Equals(value) <> true) Then
                    Me.SiteAddressIDField = value
                    Me.RaisePropertyChanged("SiteAddressID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SiteJobNumber() As String
            Get
                Return Me.SiteJobNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SiteJobNumberField, value) <> true) Then
                    Me.SiteJobNumberField = value
                    Me.RaisePropertyChanged("SiteJobNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SiteNotes() As String
            Get
                Return Me.SiteNotesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SiteNotesField, value) <> true) Then
                    Me.SiteNotesField = value
                    Me.RaisePropertyChanged("SiteNotes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StandDownNonWorkingDays() As Boolean
            Get
                Return Me.StandDownNonWorkingDaysField
            End Get
            Set
                If (Me.StandDownNonWorkingDaysField.Equals(value) <> true) Then
                    Me.StandDownNonWorkingDaysField = value
                    Me.RaisePropertyChanged("StandDownNonWorkingDays")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property State() As Integer
            Get
                Return Me.StateField
            End Get
            Set
                If (Me.StateField.Equals(value) <> true) Then
                    Me.StateField = value
                    Me.RaisePropertyChanged("State")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StreetName() As String
            Get
                Return Me.StreetNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StreetNameField, value) <> true) Then
                    Me.StreetNameField = value
                    Me.RaisePropertyChanged("StreetName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StreetNum() As String
            Get
                Return Me.StreetNumField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StreetNumField, value) <> true) Then
                    Me.StreetNumField = value
                    Me.RaisePropertyChanged("StreetNum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StreetType() As String
            Get
                Return Me.StreetTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StreetTypeField, value) <> true) Then
                    Me.StreetTypeField = value
                    Me.RaisePropertyChanged("StreetType")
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
        Public Property UBDRef() As String
            Get
                Return Me.UBDRefField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UBDRefField, value) <> true) Then
                    Me.UBDRefField = value
                    Me.RaisePropertyChanged("UBDRef")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WorkingDays() As Integer
            Get
                Return Me.WorkingDaysField
            End Get
            Set
                If (Me.WorkingDaysField.Equals(value) <> true) Then
                    Me.WorkingDaysField = value
                    Me.RaisePropertyChanged("WorkingDays")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this to False leaves CornerStreetName and CornerStreetType as they are, and both
        ''' are still written out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property hasCorner() As Boolean
            Get
                Return Me.hasCornerField
            End Get
            Set
                If (Me.hasCornerField.Equals(value) <> true) Then
                    Me.hasCornerField = value
                    Me.RaisePropertyChanged("hasCorner")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Separate from CustomerContact's event: each instance keeps its own handler list. An
        ''' attached handler's target stays reachable as long as the instance holds it, until it is
        ''' removed with RemoveHandler.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so other parts of this partial class and derived classes can raise the event
        ''' for members they add, with the same exact-name rule as in CustomerContact.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' New event args are built on each call and the sender is always Me. One handler
            ' attached to several instances can tell them apart by the sender.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
