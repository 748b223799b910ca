' Defines a data contract that carries one customer contact record, with company, name, number,
' email, position, administrator flag, password, numeric ID and numeric type, between a WCF client
' and service. Each public property reads and writes one private backing field, and a setter
' raises PropertyChanged only when the new value differs, so bound views refresh without redundant
' events. The class also keeps any unknown incoming members in ExtensionData so they survive a
' read-modify-send round trip. It is Partial, so further members may sit in another part of the
' same class.
Option Strict On
Option Explicit On


Namespace WCF
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CustomerContactVerification", [Namespace]:="http://schemas.datacontract.org/2004/07/_dorvirio.ClientWCF"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CustomerContactVerification
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from classic Serializable serialization; only the data contract path fills and
        ''' uses this object.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a classic serialized stream that lacks this field still deserialize,
        ''' leaving the string as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContactNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContactNumberField As String
        
        ''' <summary>
        ''' An absent value deserializes as the Integer default, 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerContactIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsAdministratorField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PositionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TypeField As Integer
        
        ''' <summary>
        ''' Hidden from property grids; DataContractSerializer stores members it cannot map to a
        ''' property here and writes them back when the object is sent again.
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
        Public Property CompanyName() As String
            Get
                Return Me.CompanyNameField
            End Get
            Set
                ' ReferenceEquals compares string identity, not text. Assigning a new instance
                ' with the same text as the current one still raises the event, while assigning
                ' Nothing when the field is already Nothing does not.
                If (Object.ReferenceEquals(Me.CompanyNameField, value) <> true) Then
                    Me.CompanyNameField = value
                    Me.RaisePropertyChanged("CompanyName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContactName() As String
            Get
                Return Me.ContactNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ContactNameField, value) <> true) Then
                    Me.ContactNameField = value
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
                    Me.RaisePropertyChanged("ContactNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerContactID() As Integer
            Get
                Return Me.CustomerContactIDField
            End Get
            Set
                ' Value types compare by Equals, so setting 5 when the field already holds 5
                ' changes nothing and raises no event.
                If (Me.CustomerContactIDField.Equals(value) <> true) Then
                    Me.CustomerContactIDField = value
                    Me.RaisePropertyChanged("CustomerContactID")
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
        Public Property IsAdministrator() As Boolean
            Get
                Return Me.IsAdministratorField
            End Get
            Set
                ' A Boolean compared by value: only a real flip between True and False raises the
                ' event.
                If (Me.IsAdministratorField.Equals(value) <> true) Then
                    Me.IsAdministratorField = value
                    Me.RaisePropertyChanged("IsAdministrator")
                End If
            End Set
        End Property
        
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
        ''' Brackets are needed because Type is a keyword; the event name passed below is the plain
        ''' text "Type".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [Type]() As Integer
            Get
                Return Me.TypeField
            End Get
            Set
                ' Compared by value, like CustomerContactID, so only a different number triggers
                ' notification.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from the property setters, after the backing field already holds the new
        ''' value, so handlers that read the property see the update.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so subclasses and other parts of this partial class can notify too; the name
        ''' passed must match the property name exactly for bindings to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setting properties on an
            ' unbound instance is harmless.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
