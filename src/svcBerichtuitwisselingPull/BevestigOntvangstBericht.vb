' Carries the request and response contracts for acknowledging receipt of a message, plus a client
' that hands each operation straight to its service channel. A caller fills a
' BevestigOntvangstBerichtRequest with a TraceerId and passes it to BevestigOntvangstBericht or
' its Async variant. It gets back a response with no data members of its own. Both contracts keep
' unrecognised XML in ExtensionData, so a round trip does not drop it, and both notify listeners
' through PropertyChanged. The listing operations follow the same pass-through pattern.
Namespace svcBerichtuitwisselingPull
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BevestigOntvangstBerichtRequest", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/messages/v2")>  _
    Partial Public Class BevestigOntvangstBerichtRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of binary serialization. The data contract serializer fills
        ''' it during deserialization with any elements no member matches and writes them back on
        ''' serialization, which is how the request keeps unknown content on a round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stays Nothing until a caller sets it, and the serializer refuses to write a request in
        ''' that state (see TraceerId).
        ''' </summary>
        Private TraceerIdField As String
        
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
        ''' IsRequired makes a received message without this element fail deserialization. Combined
        ''' with EmitDefaultValue false, sending while TraceerId is still Nothing makes the data
        ''' contract serializer throw rather than omit the element, so it must be set before the
        ''' call.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property TraceerId() As String
            Get
                Return Me.TraceerIdField
            End Get
            Set
                ' Compares references, not text. Assigning the very same string instance raises no
                ' event, while an equal string held in another instance, for example one built by
                ' concatenation, is stored and raises PropertyChanged again.
                If (Object.ReferenceEquals(Me.TraceerIdField, value) <> true) Then
                    Me.TraceerIdField = value
                    Me.RaisePropertyChanged("TraceerId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters can call this
        ''' unconditionally.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BevestigOntvangstBerichtResponse", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/messages/v2")>  _
    Partial Public Class BevestigOntvangstBerichtResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The contract declares no data members, so anything the service sends in the response
        ''' lives only here and would otherwise be discarded on read.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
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
        ''' Nothing in this class calls it, because the response has no data member whose setter
        ''' would notify.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class BerichtuitwisselingPullServiceClient
        Inherits System.ServiceModel.ClientBase(Of SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService)
        Implements SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService
        
        ''' <summary>
        ''' Uses the single endpoint configured for the service contract. ClientBase throws if
        ''' configuration offers none or more than one for it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a configured endpoint by name. The overloads below also replace that endpoint's
        ''' address with the one given.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint purely in code from the given binding and address, so no
        ''' configuration entry is read.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Each operation forwards the request object unchanged to the channel and returns whatever
        ''' the channel returns. No validation, retry or closing happens here, so the caller owns
        ''' the client's lifetime and error handling.
        ''' </summary>
        Public Function OphalenLijstBerichten(ByVal Request As SolveNor.svcBerichtuitwisselingPull.OphalenLijstBerichtenRequest) As SolveNor.svcBerichtuitwisselingPull.OphalenLijstBerichtenResponse Implements SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService.OphalenLijstBerichten
            Return MyBase.Channel.OphalenLijstBerichten(Request)
        End Function
        
        ''' <summary>
        ''' Returns the channel's task without awaiting it, so the outcome of the call is observed
        ''' only through that task.
        ''' </summary>
        Public Function OphalenLijstBerichtenAsync(ByVal Request As SolveNor.svcBerichtuitwisselingPull.OphalenLijstBerichtenRequest) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPull.OphalenLijstBerichtenResponse) Implements SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService.OphalenLijstBerichtenAsync
            Return MyBase.Channel.OphalenLijstBerichtenAsync(Request)
        End Function
        
        ''' <summary>
        ''' The request's only data member is TraceerId, so that value and any extension data are
        ''' all the service receives. The response has no members, so a normal return is the only
        ''' sign of success.
        ''' </summary>
        Public Function BevestigOntvangstBericht(ByVal Request As SolveNor.svcBerichtuitwisselingPull.BevestigOntvangstBerichtRequest) As SolveNor.svcBerichtuitwisselingPull.BevestigOntvangstBerichtResponse Implements SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService.BevestigOntvangstBericht
            Return MyBase.Channel.BevestigOntvangstBericht(Request)
        End Function
        
        Public Function BevestigOntvangstBerichtAsync(ByVal Request As SolveNor.svcBerichtuitwisselingPull.BevestigOntvangstBerichtRequest) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPull.BevestigOntvangstBerichtResponse) Implements SolveNor.svcBerichtuitwisselingPull.BerichtuitwisselingPullService.BevestigOntvangstBerichtAsync
            Return MyBase.Channel.BevestigOntvangstBerichtAsync(Request)
        End Function
    End Class
End Namespace
