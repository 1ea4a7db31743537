' Client-side message contracts and proxy for a liveness check. The caller builds an
' IsAliveRequest and passes it to IsAliveClient.IsAlive, which forwards it through the channel
' owned by ClientBase and returns an IsAliveResponse whose Resultaat flag carries the answer. Both
' message types keep unrecognised XML elements in ExtensionData, so data from a newer contract
' survives a round trip, and both raise PropertyChanged for data binding. The client's endpoint
' comes either from a named configuration entry or from a binding and address passed to a
' constructor.
Option Strict On
Option Explicit On


Namespace svcIsAlive
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IsAliveRequest", [Namespace]:="urn:www-dorviren-nl:messages:isalive:v1")>  _
    Public Class IsAliveRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of classic Serializable serialization; the data
        ''' contract serializer reaches it through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so only this class or a derived one can raise the event; with no subscribers
        ''' RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IsAliveResponse", [Namespace]:="urn:www-dorviren-nl:messages:isalive:v1")>  _
    Public Class IsAliveResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ResultaatField As Boolean
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization fail when a response lacks this element, instead of
        ''' silently leaving the flag at its default of False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Resultaat() As Boolean
            Get
                Return Me.ResultaatField
            End Get
            Set
                ' The event fires only on a real change; for example, setting False on a fresh
                ' instance or True twice in a row raises nothing the second time.
                If (Me.ResultaatField.Equals(value) <> true) Then
                    Me.ResultaatField = value
                    Me.RaisePropertyChanged("Resultaat")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class IsAliveClient
        Inherits System.ServiceModel.ClientBase(Of SolveNor.svcIsAlive.IsAlive)
        Implements SolveNor.svcIsAlive.IsAlive
        
        ''' <summary>
        ''' Uses the endpoint configured for the contract in the application configuration, so that
        ''' configuration must supply one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The given address replaces the one in the named configuration entry, while the binding
        ''' and behaviours still come from that entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file; binding and address are supplied entirely by the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function IsAlive(ByVal IsAliveRequest As SolveNor.svcIsAlive.IsAliveRequest) As SolveNor.svcIsAlive.IsAliveResponse Implements SolveNor.svcIsAlive.IsAlive.IsAlive
            ' The channel comes from ClientBase, which opens it on first use; a service fault or
            ' communication failure surfaces here as an exception to the caller.
            Return MyBase.Channel.IsAlive(IsAliveRequest)
        End Function
    End Class
End Namespace
