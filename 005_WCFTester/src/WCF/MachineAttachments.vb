' A data contract that carries a machine id and an array of attachment ids between client and
' service, and keeps any members it does not know in ExtensionData so they survive a round trip.
' Each setter stores a value only when it differs from the current one, then raises
' PropertyChanged with that property's name, so bound listeners hear of real changes only.
Option Strict On
Option Explicit On


Namespace WCF
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MachineAttachments", [Namespace]:="http://schemas.datacontract.org/2004/07/_dorvirio.ClientWCF"),  _
     System.SerializableAttribute()>  _
    Partial Public Class MachineAttachments
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of binary serialization; data contract serialization carries it through
        ''' IExtensibleDataObject instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A binary stream that lacks this field still deserializes, leaving the array Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private m_attachmentIDsField() As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private m_machineIDField As Integer
        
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
        Public Property m_attachmentIDs() As Integer()
            Get
                Return Me.m_attachmentIDsField
            End Get
            Set
                ' Compares references, not contents: a new array holding the same ids still raises
                ' the event, while changing an element of the stored array raises nothing.
                If (Object.ReferenceEquals(Me.m_attachmentIDsField, value) <> true) Then
                    Me.m_attachmentIDsField = value
                    Me.RaisePropertyChanged("m_attachmentIDs")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property m_machineID() As Integer
            Get
                Return Me.m_machineIDField
            End Get
            Set
                ' A value comparison, so setting 5 when the id is already 5 raises nothing.
                If (Me.m_machineIDField.Equals(value) <> true) Then
                    Me.m_machineIDField = value
                    Me.RaisePropertyChanged("m_machineID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
