Imports System.Runtime.Serialization

' Use a data contract as illustrated in the sample below to add composite types to service operations.
<DataContract()>
Public Class CompositeType

    ''' <summary>
    ''' DataMember puts the property into the serialized shape; removing or renaming it changes what
    ''' clients receive.
    ''' </summary>
    <DataMember()>
    Public Property BoolValue() As Boolean


    <DataMember()>
    Public Property StringValue() As String

End Class
