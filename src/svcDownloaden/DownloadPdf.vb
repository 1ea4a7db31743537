' Defines the message contracts for fetching a PDF and a client that sends download operations
' over a WCF channel. A caller fills a DownloadPdfRequest with a PdfId and passes it to
' DownloadPdf or DownloadPdfAsync on VspEdpIncomingZvlDownloadenClient, which hands it straight to
' the channel. The reply comes back as a DownloadPdfResponse holding a Resultaatcode and,
' optionally, a PdfRetourbestand that pairs a DeclaratieId with a Bestand. Each contract class
' keeps XML members it does not know in ExtensionData, so they survive a read-then-write round
' trip. Each one raises PropertyChanged only when a setter actually changes the stored value.
Option Strict On
Option Explicit On


Namespace svcDownloaden
    
    ''' <summary>
    ''' The Name and Namespace in the DataContract attribute fix the XML element name and namespace
    ''' on the wire. Renaming the class leaves the message unchanged, but editing these attribute
    ''' values breaks compatibility with the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadPdfRequest", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DownloadPdfRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps extension data out of binary serialization. DataContractSerializer
        ''' fills this field through IExtensibleDataObject with any incoming members the contract
        ''' does not declare.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to 0 when never set. Because PdfId is required and emits default values, 0 is
        ''' still written to the message rather than omitted.
        ''' </summary>
        Private PdfIdField As Long
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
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
        ''' IsRequired makes deserialization throw a SerializationException when an incoming message
        ''' has no PdfId element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PdfId() As Long
            Get
                Return Me.PdfIdField
            End Get
            Set
                ' Comparing before assigning means that setting the same value twice, for example
                ' 5 and then 5, raises PropertyChanged only once.
                If (Me.PdfIdField.Equals(value) <> true) Then
                    Me.PdfIdField = value
                    Me.RaisePropertyChanged("PdfId")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local before the Nothing check keeps a handler that
            ' unsubscribes on another thread from causing a null invocation between the check and
            ' the call.
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadPdfResponse", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DownloadPdfResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The DataMember for this field is not required, so a reply may omit it and the property
        ''' then stays Nothing; callers must check it before reading DeclaratieId or Bestand.
        ''' OptionalField lets older binary streams that lack the field deserialize without error.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PdfRetourbestandField As SolveNor.svcDownloaden.PdfRetourbestand
        
        ''' <summary>
        ''' Paired with a required DataMember, so every response read must carry a result code.
        ''' Otherwise deserialization fails.
        ''' </summary>
        Private ResultaatcodeField As SolveNor.svcDownloaden.Resultaatcode
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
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
        Public Property PdfRetourbestand() As SolveNor.svcDownloaden.PdfRetourbestand
            Get
                Return Me.PdfRetourbestandField
            End Get
            Set
                ' This is a reference comparison. Assigning a different instance with identical
                ' content still raises PropertyChanged, while assigning Nothing over Nothing does
                ' not.
                If (Object.ReferenceEquals(Me.PdfRetourbestandField, value) <> true) Then
                    Me.PdfRetourbestandField = value
                    Me.RaisePropertyChanged("PdfRetourbestand")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Resultaatcode() As SolveNor.svcDownloaden.Resultaatcode
            Get
                Return Me.ResultaatcodeField
            End Get
            Set
                If (Me.ResultaatcodeField.Equals(value) <> true) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Its contract namespace is the types namespace, unlike the request and response classes,
    ''' which use the messages namespace. The XML elements for this type must therefore match that
    ''' separate namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PdfRetourbestand", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class PdfRetourbestand
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private DeclaratieIdField As Long
        
        Private BestandField As SolveNor.svcDownloaden.Bestand
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DeclaratieId() As Long
            Get
                Return Me.DeclaratieIdField
            End Get
            Set
                ' Same value-equality guard as PdfId, so re-assigning an equal DeclaratieId raises
                ' no event.
                If (Me.DeclaratieIdField.Equals(value) <> true) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places Bestand after DeclaratieId, which has no Order and is therefore written
        ''' first. With IsRequired true and EmitDefaultValue false, serializing an instance whose
        ''' Bestand is Nothing throws instead of silently dropping the element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=1)>  _
        Public Property Bestand() As SolveNor.svcDownloaden.Bestand
            Get
                Return Me.BestandField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BestandField, value) <> true) Then
                    Me.BestandField = value
                    Me.RaisePropertyChanged("Bestand")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Each operation forwards its request unchanged to ClientBase.Channel, which creates the
    ''' channel on first use. Errors such as faults, timeouts or a closed channel reach the caller
    ''' as exceptions from that call.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class VspEdpIncomingZvlDownloadenClient
        Inherits System.ServiceModel.ClientBase(Of SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden)
        Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden
        
        ''' <summary>
        ''' Uses the one endpoint configured for this contract in the application configuration. If
        ''' that configuration is missing or ambiguous, ClientBase throws.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a configured endpoint by its name, taking binding and address from
        ''' configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' ClientBase turns the string into an EndpointAddress, which overrides the configured
        ''' address; a malformed URI throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Skips configuration entirely, so the binding and address given here are the only
        ''' settings used.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Blocks until the reply arrives or the binding's send timeout expires.
        ''' </summary>
        Public Function OpvragenTeVerwerkenRetourInformatie(ByVal OpvragenTeVerwerkenRetourInformatieRequest As SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieRequest) As SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieResponse Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.OpvragenTeVerwerkenRetourInformatie
            Return MyBase.Channel.OpvragenTeVerwerkenRetourInformatie(OpvragenTeVerwerkenRetourInformatieRequest)
        End Function
        
        ''' <summary>
        ''' Returns the channel's task without waiting; faults surface when the task is awaited.
        ''' </summary>
        Public Function OpvragenTeVerwerkenRetourInformatieAsync(ByVal OpvragenTeVerwerkenRetourInformatieRequest As SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieRequest) As System.Threading.Tasks.Task(Of SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieResponse) Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.OpvragenTeVerwerkenRetourInformatieAsync
            Return MyBase.Channel.OpvragenTeVerwerkenRetourInformatieAsync(OpvragenTeVerwerkenRetourInformatieRequest)
        End Function
        
        Public Function RaadplegenDeclaratiestatus(ByVal RaadplegenDeclaratiestatusRequest As SolveNor.svcDownloaden.RaadplegenDeclaratiestatusRequest) As SolveNor.svcDownloaden.RaadplegenDeclaratiestatusResponse Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.RaadplegenDeclaratiestatus
            Return MyBase.Channel.RaadplegenDeclaratiestatus(RaadplegenDeclaratiestatusRequest)
        End Function
        
        Public Function RaadplegenDeclaratiestatusAsync(ByVal RaadplegenDeclaratiestatusRequest As SolveNor.svcDownloaden.RaadplegenDeclaratiestatusRequest) As System.Threading.Tasks.Task(Of SolveNor.svcDownloaden.RaadplegenDeclaratiestatusResponse) Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.RaadplegenDeclaratiestatusAsync
            Return MyBase.Channel.RaadplegenDeclaratiestatusAsync(RaadplegenDeclaratiestatusRequest)
        End Function
        
        Public Function Download(ByVal DownloadRequest As SolveNor.svcDownloaden.DownloadRequest) As SolveNor.svcDownloaden.DownloadResponse Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.Download
            Return MyBase.Channel.Download(DownloadRequest)
        End Function
        
        Public Function DownloadAsync(ByVal DownloadRequest As SolveNor.svcDownloaden.DownloadRequest) As System.Threading.Tasks.Task(Of SolveNor.svcDownloaden.DownloadResponse) Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.DownloadAsync
            Return MyBase.Channel.DownloadAsync(DownloadRequest)
        End Function
        
        ''' <summary>
        ''' Synchronous PDF fetch. Inspect Resultaatcode and check PdfRetourbestand for Nothing
        ''' before using the file.
        ''' </summary>
        Public Function DownloadPdf(ByVal DownloadPdfRequest As SolveNor.svcDownloaden.DownloadPdfRequest) As SolveNor.svcDownloaden.DownloadPdfResponse Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.DownloadPdf
            Return MyBase.Channel.DownloadPdf(DownloadPdfRequest)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of DownloadPdf, returning the channel's task for the caller to await.
        ''' </summary>
        Public Function DownloadPdfAsync(ByVal DownloadPdfRequest As SolveNor.svcDownloaden.DownloadPdfRequest) As System.Threading.Tasks.Task(Of SolveNor.svcDownloaden.DownloadPdfResponse) Implements SolveNor.svcDownloaden.VspEdpIncomingZvlDownloaden.DownloadPdfAsync
            Return MyBase.Channel.DownloadPdfAsync(DownloadPdfRequest)
        End Function
    End Class
End Namespace
