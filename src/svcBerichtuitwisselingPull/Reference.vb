' Defines the data contracts that the DataContractSerializer maps to and from XML, all in one
' shared contract namespace. Basisgegevens holds an OntvangenOp date and two HTTPSDownload values;
' each HTTPSDownload holds a Uri, a Long Grootte and a Checksum made of two strings.
' Routeringgegevens holds an Afzender Relatie, a RelatieCollection of Geadresseerden and string
' and integer message fields, and Referentiegegevens holds four identifier strings.
' Verwerkingscontext is a list of SleutelWaardePaar, each a Sleutel string with a WaardeCollection
' of strings. Every non-collection class keeps its values in private backing fields, raises
' PropertyChanged only when a setter sees a different value, and stores unknown XML elements in
' ExtensionData so they survive a read-then-write round trip.
Imports System.ComponentModel
Imports System.Runtime.Serialization


Namespace svcBerichtuitwisselingPull
    
    ''' <summary>
    ''' The contract name and namespace set here are what the XML must match on read and what is
    ''' written on write, so renaming the class does not change the wire format. Renaming the
    ''' contract, however, breaks compatibility with the other party.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Basisgegevens", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class Basisgegevens
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the extension data out of runtime (binary or SOAP formatter)
        ''' serialization; the data contract serializer fills it through the ExtensionData property
        ''' instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private OntvangenOpField As Date
        
        Private PayloadField As HTTPSDownload
        
        ''' <summary>
        ''' OptionalField lets runtime deserialization accept older streams that lack this field,
        ''' leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BerichtInfoField As HTTPSDownload
        
        ''' <summary>
        ''' The serializer writes here any elements of the incoming XML that match no data member,
        ''' and writes them back out when this instance is serialized again. Clearing it drops those
        ''' elements from the output. Browsable(false) hides it from property designers.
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
        ''' Members without Order are written first in alphabetical order, so OntvangenOp comes
        ''' before Payload, and BerichtInfo (Order 2) comes last. Because this is a Date, the
        ''' default value is still emitted, so a never-set OntvangenOp is written as the minimum
        ''' date rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OntvangenOp() As Date
            Get
                Return Me.OntvangenOpField
            End Get
            Set
                ' The value comparison means assigning the same date again raises no
                ' PropertyChanged event.
                If (Me.OntvangenOpField.Equals(value) <> true) Then
                    Me.OntvangenOpField = value
                    Me.RaisePropertyChanged("OntvangenOp")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired with EmitDefaultValue false means a Nothing Payload makes serialization throw
        ''' instead of writing an empty element. On read, XML without this element also throws.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Payload() As HTTPSDownload
            Get
                Return Me.PayloadField
            End Get
            Set
                ' Reference comparison: assigning a different HTTPSDownload instance raises
                ' PropertyChanged even if its contents are identical.
                If (Object.ReferenceEquals(Me.PayloadField, value) <> true) Then
                    Me.PayloadField = value
                    Me.RaisePropertyChanged("Payload")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required, so XML without this element deserializes with BerichtInfo left Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property BerichtInfo() As HTTPSDownload
            Get
                Return Me.BerichtInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BerichtInfoField, value) <> true) Then
                    Me.BerichtInfoField = value
                    Me.RaisePropertyChanged("BerichtInfo")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the setters after the field has been updated, so handlers reading the property
        ''' see the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' If no handler is attached, RaiseEvent does nothing. Callers pass the exact property
        ''' name, which binding code uses to pick what to refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Routeringgegevens", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class Routeringgegevens
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Both Afzender and Geadresseerden are required and have no Order, so they are written
        ''' first, alphabetically, before Berichttype through Actie (Orders 2 to 6).
        ''' </summary>
        Private AfzenderField As Relatie
        
        ''' <summary>
        ''' The whole collection instance is the value: adding or removing items inside it raises no
        ''' PropertyChanged, only replacing the instance does.
        ''' </summary>
        Private GeadresseerdenField As RelatieCollection
        
        Private BerichttypeField As String
        
        ''' <summary>
        ''' Only this string field is optional for runtime deserialization; the others must be
        ''' present in such a stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BerichtsubtypeField As String
        
        ''' <summary>
        ''' Berichtversie and Berichtsubversie are required integers without EmitDefaultValue false,
        ''' so a zero is still written rather than omitted.
        ''' </summary>
        Private BerichtversieField As Integer
        
        Private BerichtsubversieField As Integer
        
        Private ActieField As String
        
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
        ''' Leaving Afzender Nothing makes serialization throw because the member is required and
        ''' its default is not emitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Afzender() As Relatie
            Get
                Return Me.AfzenderField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AfzenderField, value) <> true) Then
                    Me.AfzenderField = value
                    Me.RaisePropertyChanged("Afzender")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Geadresseerden() As RelatieCollection
            Get
                Return Me.GeadresseerdenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GeadresseerdenField, value) <> true) Then
                    Me.GeadresseerdenField = value
                    Me.RaisePropertyChanged("Geadresseerden")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like Actie and the other required reference members, a Nothing Berichttype makes writing
        ''' throw. An empty string is not a default value, however, so it is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=2)>  _
        Public Property Berichttype() As String
            Get
                Return Me.BerichttypeField
            End Get
            Set
                ' Strings are compared by reference here, so an equal string held in a different
                ' instance still counts as a change and raises the event.
                If (Object.ReferenceEquals(Me.BerichttypeField, value) <> true) Then
                    Me.BerichttypeField = value
                    Me.RaisePropertyChanged("Berichttype")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional: when the element is absent on read, Berichtsubtype stays Nothing, and a
        ''' Nothing value is written as a nil element because EmitDefaultValue keeps its default of
        ''' true.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Property Berichtsubtype() As String
            Get
                Return Me.BerichtsubtypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BerichtsubtypeField, value) <> true) Then
                    Me.BerichtsubtypeField = value
                    Me.RaisePropertyChanged("Berichtsubtype")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The Integer Equals comparison means setting 3 when the field already holds 3 raises
        ''' nothing, while setting 4 updates the field and raises PropertyChanged("Berichtversie").
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property Berichtversie() As Integer
            Get
                Return Me.BerichtversieField
            End Get
            Set
                If (Me.BerichtversieField.Equals(value) <> true) Then
                    Me.BerichtversieField = value
                    Me.RaisePropertyChanged("Berichtversie")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property Berichtsubversie() As Integer
            Get
                Return Me.BerichtsubversieField
            End Get
            Set
                If (Me.BerichtsubversieField.Equals(value) <> true) Then
                    Me.BerichtsubversieField = value
                    Me.RaisePropertyChanged("Berichtsubversie")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 6 places Actie last among the written members. Incoming XML that puts it elsewhere
        ''' may fail to match the sequence the serializer expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=6)>  _
        Public Property Actie() As String
            Get
                Return Me.ActieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ActieField, value) <> true) Then
                    Me.ActieField = value
                    Me.RaisePropertyChanged("Actie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds identifier strings. ConversatieId and TraceerId are required and written first,
    ''' alphabetically; AlsAntwoordOp (Order 2) and ReferentieId (Order 3) are optional and follow.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Referentiegegevens", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class Referentiegegevens
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Both this field and TraceerId must be non-Nothing before serialization, or the
        ''' required-member check throws.
        ''' </summary>
        Private ConversatieIdField As String
        
        Private TraceerIdField As String
        
        ''' <summary>
        ''' OptionalField on both of these fields mirrors their optional data members, so runtime
        ''' deserialization also tolerates their absence.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AlsAntwoordOpField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferentieIdField As String
        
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
        ''' An empty string passes the required check because only Nothing is treated as the default
        ''' value here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ConversatieId() As String
            Get
                Return Me.ConversatieIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ConversatieIdField, value) <> true) Then
                    Me.ConversatieIdField = value
                    Me.RaisePropertyChanged("ConversatieId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property TraceerId() As String
            Get
                Return Me.TraceerIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TraceerIdField, value) <> true) Then
                    Me.TraceerIdField = value
                    Me.RaisePropertyChanged("TraceerId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Without EmitDefaultValue false, a Nothing value is still written, as a nil element,
        ''' rather than being left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property AlsAntwoordOp() As String
            Get
                Return Me.AlsAntwoordOpField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AlsAntwoordOpField, value) <> true) Then
                    Me.AlsAntwoordOpField = value
                    Me.RaisePropertyChanged("AlsAntwoordOp")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Property ReferentieId() As String
            Get
                Return Me.ReferentieIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferentieIdField, value) <> true) Then
                    Me.ReferentieIdField = value
                    Me.RaisePropertyChanged("ReferentieId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Collection contract: the list itself is the XML element, and each SleutelWaardePaar item is
    ''' written as an element named Aspect. The two string pieces of the namespace join into the
    ''' same namespace used by the other contracts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="Verwerkingscontext", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types"& _ 
        "/v2", ItemName:="Aspect")>  _
    Public Class Verwerkingscontext
        Inherits System.Collections.Generic.List(Of SleutelWaardePaar)
    End Class
    
    ''' <summary>
    ''' Holds a download reference made of a URL, a Long Grootte and a Checksum. They are written in
    ''' the order URL (no Order), Grootte (1), then Checksum (2).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="HTTPSDownload", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class HTTPSDownload
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Uri is compared by reference in the setter, so assigning a new Uri with the same text
        ''' still raises PropertyChanged.
        ''' </summary>
        Private URLField As System.Uri
        
        ''' <summary>
        ''' Long, so sizes beyond the Integer range fit. As a value type, zero is its default and is
        ''' still written because EmitDefaultValue is not turned off.
        ''' </summary>
        Private GrootteField As Long
        
        Private ChecksumField As Checksum
        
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
        ''' Required with EmitDefaultValue false: an HTTPSDownload with URL left Nothing cannot be
        ''' serialized, which also makes serializing any Basisgegevens that holds it throw.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property URL() As System.Uri
            Get
                Return Me.URLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.URLField, value) <> true) Then
                    Me.URLField = value
                    Me.RaisePropertyChanged("URL")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Because the Long Equals check compares values, setting Grootte to 1024 twice raises
        ''' PropertyChanged only the first time.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Grootte() As Long
            Get
                Return Me.GrootteField
            End Get
            Set
                If (Me.GrootteField.Equals(value) <> true) Then
                    Me.GrootteField = value
                    Me.RaisePropertyChanged("Grootte")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nested required contract: serializing fails when Checksum is Nothing, and it also fails
        ''' when Checksum is present but its own Algoritme or Waarde is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=2)>  _
        Public Property Checksum() As Checksum
            Get
                Return Me.ChecksumField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChecksumField, value) <> true) Then
                    Me.ChecksumField = value
                    Me.RaisePropertyChanged("Checksum")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A pair of required strings. Both have no Order, so Algoritme is written before Waarde
    ''' alphabetically.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Checksum", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class Checksum
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private AlgoritmeField As String
        
        Private WaardeField As String
        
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
        ''' The contract only carries Algoritme as text; no hashing or checking of Waarde against
        ''' the download happens in this type.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Algoritme() As String
            Get
                Return Me.AlgoritmeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AlgoritmeField, value) <> true) Then
                    Me.AlgoritmeField = value
                    Me.RaisePropertyChanged("Algoritme")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Waarde() As String
            Get
                Return Me.WaardeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WaardeField, value) <> true) Then
                    Me.WaardeField = value
                    Me.RaisePropertyChanged("Waarde")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Rol is required and written first. Code is optional with Order 1, so it follows Rol when
    ''' present.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Relatie", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class Relatie
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private RolField As String
        
        ''' <summary>
        ''' OptionalField keeps runtime deserialization of older streams without Code working,
        ''' leaving Code Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Rol() As String
            Get
                Return Me.RolField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RolField, value) <> true) Then
                    Me.RolField = value
                    Me.RaisePropertyChanged("Rol")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required: XML without a Code element deserializes with CodeField left Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Property Code() As String
            Get
                Return Me.CodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodeField, value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Collection contract used by Routeringgegevens.Geadresseerden: each Relatie is written as an
    ''' element named Relatie. Changes to the list contents raise no PropertyChanged in the owning
    ''' object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="RelatieCollection", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/ty"& _ 
        "pes/v2", ItemName:="Relatie")>  _
    Public Class RelatieCollection
        Inherits System.Collections.Generic.List(Of Relatie)
    End Class
    
    ''' <summary>
    ''' Holds one key with a list of string values; the Verwerkingscontext list holds these items.
    ''' Sleutel is written before Waarde alphabetically, and both are required.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SleutelWaardePaar", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")>  _
    Public Class SleutelWaardePaar
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing is not allowed at serialization time. Duplicate keys across items in a
        ''' Verwerkingscontext are not checked anywhere in these types.
        ''' </summary>
        Private SleutelField As String
        
        ''' <summary>
        ''' A key with no values needs an empty WaardeCollection rather than Nothing, because a
        ''' Nothing Waarde fails the required check when written.
        ''' </summary>
        Private WaardeField As WaardeCollection
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Sleutel() As String
            Get
                Return Me.SleutelField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SleutelField, value) <> true) Then
                    Me.SleutelField = value
                    Me.RaisePropertyChanged("Sleutel")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Replacing the collection raises PropertyChanged("Waarde"), but adding strings to the
        ''' existing collection does not.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Waarde() As WaardeCollection
            Get
                Return Me.WaardeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WaardeField, value) <> true) Then
                    Me.WaardeField = value
                    Me.RaisePropertyChanged("Waarde")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Collection contract for SleutelWaardePaar.Waarde: each string item is written as an element
    ''' named Waarde, and an empty list produces an element with no children.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="WaardeCollection", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/ty"& _ 
        "pes/v2", ItemName:="Waarde")>  _
    Public Class WaardeCollection
        Inherits System.Collections.Generic.List(Of String)
    End Class
End Namespace
