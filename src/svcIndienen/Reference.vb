' Defines the data contracts for submitting a claim file, plus the client proxy that sends it. A
' caller fills a Declaratie with a submitter address, an optional reference, notification flags
' and a Bestand holding the file bytes, then wraps it in IndienenRequest. Indienen on the client
' sends that request over the channel and returns an IndienenResponse with an array of
' DeclaratieResultaat entries, each holding a code, an optional id and a file name. Every data
' class keeps elements it does not know in ExtensionData so they survive a round trip. Its
' data-member setters raise PropertyChanged only when the stored value actually changes.
Namespace svcIndienen
    
    ''' <summary>
    ''' This is the root message of a submission. It lives in the "messages" namespace, while the
    ''' nested types use the "types" namespace; moving a class between them changes the XML
    ''' namespace of its element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IndienenRequest", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class IndienenRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of [Serializable] formatter output. The
        ''' DataContractSerializer instead fills it through the ExtensionData property with elements
        ''' the contract lacks, and it writes them back out on the next serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private DeclaratieField As Declaratie
        
        ''' <summary>
        ''' Browsable(false) hides this from property grids. Unlike the data members, its setter
        ''' raises no change notice.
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
        ''' IsRequired combined with EmitDefaultValue:=false means serializing while Declaratie is
        ''' Nothing throws a SerializationException: the member must appear, but its default value
        ''' may not be written. Deserializing a message without this element fails the same way.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Declaratie() As Declaratie
            Get
                Return Me.DeclaratieField
            End Get
            Set
                ' This is a reference comparison. Assigning the same instance again does nothing,
                ' while a different instance with identical content still raises the event.
                If (Object.ReferenceEquals(Me.DeclaratieField, value) <> true) Then
                    Me.DeclaratieField = value
                    Me.RaisePropertyChanged("Declaratie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters can call this without
        ''' checking. It is Protected so a derived class can raise notices for its own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one submitted claim. It groups the submitter address, an optional reference, the
    ''' notification choices and the file itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Declaratie", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class Declaratie
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This field is required on the wire. Serialization fails while it is Nothing, because the
        ''' member below suppresses default values.
        ''' </summary>
        Private IndienerEmailadresField As String
        
        ''' <summary>
        ''' OptionalField lets [Serializable] formatter payloads that lack this field still
        ''' deserialize. For the DataContractSerializer the member is optional because IsRequired is
        ''' not set.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferentieZorgaanbiederField As String
        
        Private EmailNotificatiesField As EmailNotificaties
        
        Private DeclaratieBestandField As Bestand
        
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
        ''' Members without Order are written first, in alphabetical order, then the ordered ones by
        ''' number. The element sequence is therefore IndienerEmailadres, ReferentieZorgaanbieder,
        ''' EmailNotificaties (2) and DeclaratieBestand (3).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property IndienerEmailadres() As String
            Get
                Return Me.IndienerEmailadresField
            End Get
            Set
                ' Strings are compared by reference here, so assigning an equal string held in a
                ' different instance still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.IndienerEmailadresField, value) <> true) Then
                    Me.IndienerEmailadresField = value
                    Me.RaisePropertyChanged("IndienerEmailadres")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Default DataMember settings apply here. When the value is Nothing it is still written,
        ''' as a nil element, and a message that omits it is accepted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReferentieZorgaanbieder() As String
            Get
                Return Me.ReferentieZorgaanbiederField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferentieZorgaanbiederField, value) <> true) Then
                    Me.ReferentieZorgaanbiederField = value
                    Me.RaisePropertyChanged("ReferentieZorgaanbieder")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member is required and must be non-Nothing when serialized. Order 2 places it after
        ''' both unordered string members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=2)>  _
        Public Property EmailNotificaties() As EmailNotificaties
            Get
                Return Me.EmailNotificatiesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailNotificatiesField, value) <> true) Then
                    Me.EmailNotificatiesField = value
                    Me.RaisePropertyChanged("EmailNotificaties")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member must carry a Bestand; Order 3 makes it the last element of a Declaratie.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=3)>  _
        Public Property DeclaratieBestand() As Bestand
            Get
                Return Me.DeclaratieBestandField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DeclaratieBestandField, value) <> true) Then
                    Me.DeclaratieBestandField = value
                    Me.RaisePropertyChanged("DeclaratieBestand")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds the two notification choices. Both are required Booleans, so an incoming message
    ''' missing either element fails to deserialize.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EmailNotificaties", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class EmailNotificaties
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' EmitDefaultValue is left at its default, so False is still written out rather than
        ''' omitted.
        ''' </summary>
        Private IndicatieControleResultaatField As Boolean
        
        Private IndicatieAfkeuringResultaatField As Boolean
        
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
        ''' Having no Order, this member comes before IndicatieAfkeuringResultaat, which has Order
        ''' 1.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IndicatieControleResultaat() As Boolean
            Get
                Return Me.IndicatieControleResultaatField
            End Get
            Set
                ' Booleans compare by value, so setting False when the field is already False
                ' raises nothing.
                If (Me.IndicatieControleResultaatField.Equals(value) <> true) Then
                    Me.IndicatieControleResultaatField = value
                    Me.RaisePropertyChanged("IndicatieControleResultaat")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property IndicatieAfkeuringResultaat() As Boolean
            Get
                Return Me.IndicatieAfkeuringResultaatField
            End Get
            Set
                If (Me.IndicatieAfkeuringResultaatField.Equals(value) <> true) Then
                    Me.IndicatieAfkeuringResultaatField = value
                    Me.RaisePropertyChanged("IndicatieAfkeuringResultaat")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the submitted file: an optional name, an optional size and the required content
    ''' bytes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Bestand", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class Bestand
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BestandsnaamField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BestandsgrootteField? As Integer
        
        ''' <summary>
        ''' The DataContractSerializer writes a byte array as base64 text. It is required, so it
        ''' must be set before sending.
        ''' </summary>
        Private DataField() As Byte
        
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
        Public Property Bestandsnaam() As String
            Get
                Return Me.BestandsnaamField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BestandsnaamField, value) <> true) Then
                    Me.BestandsnaamField = value
                    Me.RaisePropertyChanged("Bestandsnaam")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Property Bestandsgrootte() As Integer?
            Get
                Return Me.BestandsgrootteField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and compares values
                ' otherwise. Nothing to Nothing raises nothing, and Nothing to 5 raises once.
                If (Me.BestandsgrootteField.Equals(value) <> true) Then
                    Me.BestandsgrootteField = value
                    Me.RaisePropertyChanged("Bestandsgrootte")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=2)>  _
        Public Property Data() As Byte()
            Get
                Return Me.DataField
            End Get
            Set
                ' Arrays compare by reference here, so editing bytes inside the array already
                ' assigned raises no notice; only a new array does.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply to a submission. Resultaten is required, so a reply lacking it fails to
    ''' deserialize, and serializing one with Nothing throws.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IndienenResponse", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class IndienenResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Holds one DeclaratieResultaat per entry the service returned.
        ''' </summary>
        Private ResultatenField() As DeclaratieResultaat
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Resultaten() As DeclaratieResultaat()
            Get
                Return Me.ResultatenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResultatenField, value) <> true) Then
                    Me.ResultatenField = value
                    Me.RaisePropertyChanged("Resultaten")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One outcome entry: a required Resultaatcode, followed by an optional DeclaratieId (Order 1)
    ''' and an optional file name (Order 2).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeclaratieResultaat", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:indienen:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DeclaratieResultaat
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ResultaatcodeField As Resultaatcode
        
        ''' <summary>
        ''' A Nullable Long, so an entry can report a code without an id; Nothing then means no id
        ''' was returned.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeclaratieIdField? As Long
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BestandsnaamField As String
        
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
        Public Property Resultaatcode() As Resultaatcode
            Get
                Return Me.ResultaatcodeField
            End Get
            Set
                ' The change check uses Equals rather than a reference comparison, so an equal
                ' code assigned again raises nothing.
                If (Me.ResultaatcodeField.Equals(value) <> true) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Property DeclaratieId() As Long?
            Get
                Return Me.DeclaratieIdField
            End Get
            Set
                ' Nothing compared with Nothing counts as equal, so clearing an id that is already
                ' absent raises no notice.
                If (Me.DeclaratieIdField.Equals(value) <> true) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property Bestandsnaam() As String
            Get
                Return Me.BestandsnaamField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BestandsnaamField, value) <> true) Then
                    Me.BestandsnaamField = value
                    Me.RaisePropertyChanged("Bestandsnaam")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries a Resultaatcode1 and a required message. It sits in its own faultcontract namespace,
    ''' separate from the submission types.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VspEdpFaultContract", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:faultcontract"),  _
     System.SerializableAttribute()>  _
    Public Class VspEdpFaultContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ResultaatcodeField As Resultaatcode1
        
        Private MessageField As String
        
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
        Public Property Resultaatcode() As Resultaatcode1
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
        
        ''' <summary>
        ''' Serialization fails while Message is Nothing, because the element is required but
        ''' default values are suppressed.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=1)>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageField, value) <> true) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Client proxy for the submission contract. Each constructor only chooses where the binding
    ''' and address come from; the call itself goes through the channel that ClientBase manages.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class VspEdpIncomingZvlIndienenClient
        Inherits System.ServiceModel.ClientBase(Of SolveNor.svcIndienen.VspEdpIncomingZvlIndienen)
        Implements SolveNor.svcIndienen.VspEdpIncomingZvlIndienen
        
        ''' <summary>
        ''' Reads the endpoint for this contract from the application configuration, which must
        ''' therefore define one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviors of the named configuration endpoint but sends to the
        ''' given address instead of the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, so no configuration entry is needed for this
        ''' contract.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Sends the request synchronously and blocks until the reply arrives. Accessing Channel
        ''' opens the client if it is not open yet, and service faults or transport errors surface
        ''' as exceptions from this call rather than as a response.
        ''' </summary>
        Public Function Indienen(ByVal IndienenRequest As SolveNor.svcIndienen.IndienenRequest) As SolveNor.svcIndienen.IndienenResponse Implements SolveNor.svcIndienen.VspEdpIncomingZvlIndienen.Indienen
            Return MyBase.Channel.Indienen(IndienenRequest)
        End Function
    End Class
    
End Namespace
