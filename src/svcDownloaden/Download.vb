' Defines the data contracts for a download exchange. A DownloadRequest carries two optional
' identifiers, and a DownloadResponse carries a required Resultaatcode plus an optional
' EIRetourbestand, whose Bestand holds a file name, a size and the raw bytes.
' Statuswijzigingsmelding wraps one Melding, which appears in the XML as a DorvirenMelding or a
' VektisMelding through the known-type lists. Each class keeps unrecognised XML elements in
' ExtensionData so they survive a read-then-write round trip. Each data-member setter raises
' PropertyChanged only when the stored value actually differs.
Imports System.Runtime.Serialization

Namespace svcDownloaden
    
    ''' <summary>
    ''' KnownType lets the serializer read and write a DeclaratieStatuswijzigingsmelding wherever a
    ''' Statuswijzigingsmelding is declared. Without that entry, such a payload fails with a
    ''' SerializationException about an unexpected type. DebuggerStepThrough makes the debugger step
    ''' over these accessors.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(DeclaratieStatuswijzigingsmelding)),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Statuswijzigingsmelding", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class Statuswijzigingsmelding
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this buffer out of the formatter path that SerializableAttribute
        ''' enables. The data-contract serializer reaches it only through the ExtensionData
        ''' property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter stream that lacks this field still deserialize, leaving
        ''' the field Nothing. The matching data member is not marked required either.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MeldingField As Melding
        
        <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Melding() As Melding
            Get
                Return Me.MeldingField
            End Get
            Set
                ' The comparison is by reference. Assigning the same Melding instance again raises
                ' no event, while a different instance with identical content does.
                If (Object.ReferenceEquals(Me.MeldingField, value) <> true) Then
                    Me.MeldingField = value
                    Me.RaisePropertyChanged("Melding")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' On read, the serializer stores elements it does not recognise here. On write, it emits
        ''' them again, so extra elements from a newer peer are not lost when the object is sent
        ''' back. Browsable(false) hides the property from property grids.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when there are no subscribers, so setters can call this without
        ''' checking first.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Melding has no data members of its own. It is the declared type of
    ''' Statuswijzigingsmelding.Melding, and the two KnownType entries let the XML carry a
    ''' DorvirenMelding or a VektisMelding there, identified by its xsi:type attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(DorvirenMelding)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(VektisMelding)),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Melding", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class Melding
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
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
        ''' This is Protected so the DorvirenMelding and VektisMelding setters can raise the
        ''' inherited PropertyChanged event. Visual Basic does not let a derived class use
        ''' RaiseEvent on a base-class event directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds two required strings, Code and Omschrijving, to the Melding base.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DorvirenMelding", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DorvirenMelding
        Inherits Melding
        
        Private CodeField As String
        
        Private OmschrijvingField As String
        
        ''' <summary>
        ''' IsRequired combined with EmitDefaultValue false means a Nothing Code makes serialization
        ''' throw instead of silently omitting the element. An incoming message without the element
        ''' fails on read.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Code() As String
            Get
                Return Me.CodeField
            End Get
            Set
                ' Strings are compared by reference, so a newly built string with the same text as
                ' the stored one still counts as a change and raises the event.
                If (Object.ReferenceEquals(Me.CodeField, value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Omschrijving() As String
            Get
                Return Me.OmschrijvingField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OmschrijvingField, value) <> true) Then
                    Me.OmschrijvingField = value
                    Me.RaisePropertyChanged("Omschrijving")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the same Code and Omschrijving members as DorvirenMelding, plus KenmerkRecord and
    ''' IdentificatieDetailRecord. The two classes share only Melding, so code that handles both
    ''' must test for each type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VektisMelding", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class VektisMelding
        Inherits Melding
        
        Private CodeField As String
        
        Private OmschrijvingField As String
        
        Private KenmerkRecordField As Short
        
        ''' <summary>
        ''' OptionalField lets formatter streams without this field load, leaving it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdentificatieDetailRecordField As System.Nullable(Of Long)
        
        ''' <summary>
        ''' Members without an Order are written first, in alphabetical order, followed by the
        ''' ordered ones. The element sequence is therefore Code, Omschrijving, KenmerkRecord (Order
        ''' 2), IdentificatieDetailRecord (Order 3). Code and Omschrijving follow the same required,
        ''' no-default rule as in DorvirenMelding.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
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
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Omschrijving() As String
            Get
                Return Me.OmschrijvingField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OmschrijvingField, value) <> true) Then
                    Me.OmschrijvingField = value
                    Me.RaisePropertyChanged("Omschrijving")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member is required but default emission is left on, so an unset value is written as
        ''' 0 rather than being left out.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property KenmerkRecord() As Short
            Get
                Return Me.KenmerkRecordField
            End Get
            Set
                ' Short.Equals compares by value. Setting 4 when 4 is stored raises nothing.
                If (Me.KenmerkRecordField.Equals(value) <> true) Then
                    Me.KenmerkRecordField = value
                    Me.RaisePropertyChanged("KenmerkRecord")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member is not required. A Nothing value is written as a nil element, and if the
        ''' element is absent on read the property stays Nothing.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Property IdentificatieDetailRecord() As System.Nullable(Of Long)
            Get
                Return Me.IdentificatieDetailRecordField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and otherwise compares the
                ' Long values. For example, 12 to 12 raises nothing, while Nothing to 12 raises
                ' the event once.
                If (Me.IdentificatieDetailRecordField.Equals(value) <> true) Then
                    Me.IdentificatieDetailRecordField = value
                    Me.RaisePropertyChanged("IdentificatieDetailRecord")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the payload classes, this request contract uses the messages namespace. Both
    ''' identifiers are optional, and nothing in this class requires either of them to be set.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadRequest", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DownloadRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Both identifiers carry OptionalField, so formatter streams that lack them still load
        ''' with Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeclaratieIdField As System.Nullable(Of Long)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RetourbestandIdField As System.Nullable(Of Long)
        
        ''' <summary>
        ''' EmitDefaultValue is not turned off, so an unset DeclaratieId is serialized as a nil
        ''' element rather than being left out.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeclaratieId() As System.Nullable(Of Long)
            Get
                Return Me.DeclaratieIdField
            End Get
            Set
                ' Assigning Nothing over Nothing, or the same number again, raises no event.
                If (Me.DeclaratieIdField.Equals(value) <> true) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RetourbestandId() As System.Nullable(Of Long)
            Get
                Return Me.RetourbestandIdField
            End Get
            Set
                If (Me.RetourbestandIdField.Equals(value) <> true) Then
                    Me.RetourbestandIdField = value
                    Me.RaisePropertyChanged("RetourbestandId")
                End If
            End Set
        End Property
        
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The response contract in the messages namespace. Resultaatcode must be present in the XML,
    ''' while EIRetourbestand may be missing, in which case it is Nothing after deserialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadResponse", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DownloadResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EIRetourbestandField As EIRetourbestand
        
        ''' <summary>
        ''' This field has no OptionalField, unlike EIRetourbestandField, so formatter streams must
        ''' contain it.
        ''' </summary>
        Private ResultaatcodeField As Resultaatcode
        
        <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EIRetourbestand() As EIRetourbestand
            Get
                Return Me.EIRetourbestandField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EIRetourbestandField, value) <> true) Then
                    Me.EIRetourbestandField = value
                    Me.RaisePropertyChanged("EIRetourbestand")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue is left on, so even the default Resultaatcode value is written out.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Resultaatcode() As Resultaatcode
            Get
                Return Me.ResultaatcodeField
            End Get
            Set
                ' The comparison uses Equals rather than reference identity, so the event fires
                ' only when the value changes.
                If (Me.ResultaatcodeField.Equals(value) <> true) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a Bestand together with two identifiers, two statuses, an EIStandaard, two dates and
    ''' two strings. Every member except ReferentieZorgverzekeraar is required when reading.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EIRetourbestand", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class EIRetourbestand
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private BestandField As Bestand
        
        Private DeclaratieIdField As Long
        
        Private DeclaratieStatusField As DeclaratieStatus
        
        Private RetourbestandIdField As Long
        
        Private RetourbestandStatusField As RetourbestandStatus
        
        Private EIStandaardField As EIStandaard
        
        ''' <summary>
        ''' Both Date fields hold Date.MinValue until they are assigned, and that value is still
        ''' written because the Date members keep default emission.
        ''' </summary>
        Private GoedgekeurdOpField As Date
        
        Private IngediendOpField As Date
        
        Private EmailAdresZorgverzekeraarField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferentieZorgverzekeraarField As String
        
        ''' <summary>
        ''' The serialization order is Bestand, DeclaratieId, DeclaratieStatus, RetourbestandId and
        ''' RetourbestandStatus (no Order, so alphabetical), then EIStandaard 5, GoedgekeurdOp 6,
        ''' IngediendOp 7, EmailAdresZorgverzekeraar 8 and ReferentieZorgverzekeraar 9. A Nothing
        ''' Bestand makes writing throw.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
        Public Property Bestand() As Bestand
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
        
        ''' <summary>
        ''' Here the identifier is a plain Long rather than the Nullable used in DownloadRequest. It
        ''' cannot be absent, and an unset value is written as 0.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DeclaratieId() As Long
            Get
                Return Me.DeclaratieIdField
            End Get
            Set
                If (Me.DeclaratieIdField.Equals(value) <> true) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DeclaratieStatus() As DeclaratieStatus
            Get
                Return Me.DeclaratieStatusField
            End Get
            Set
                If (Me.DeclaratieStatusField.Equals(value) <> true) Then
                    Me.DeclaratieStatusField = value
                    Me.RaisePropertyChanged("DeclaratieStatus")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property RetourbestandId() As Long
            Get
                Return Me.RetourbestandIdField
            End Get
            Set
                If (Me.RetourbestandIdField.Equals(value) <> true) Then
                    Me.RetourbestandIdField = value
                    Me.RaisePropertyChanged("RetourbestandId")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property RetourbestandStatus() As RetourbestandStatus
            Get
                Return Me.RetourbestandStatusField
            End Get
            Set
                If (Me.RetourbestandStatusField.Equals(value) <> true) Then
                    Me.RetourbestandStatusField = value
                    Me.RaisePropertyChanged("RetourbestandStatus")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required with EmitDefaultValue false, so EIStandaard must be assigned before
        ''' serialization or the serializer throws.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=5)>  _
        Public Property EIStandaard() As EIStandaard
            Get
                Return Me.EIStandaardField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EIStandaardField, value) <> true) Then
                    Me.EIStandaardField = value
                    Me.RaisePropertyChanged("EIStandaard")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property GoedgekeurdOp() As Date
            Get
                Return Me.GoedgekeurdOpField
            End Get
            Set
                ' Date equality compares ticks only. A value with the same ticks but a different
                ' Kind counts as unchanged, is not stored, and raises no event.
                If (Me.GoedgekeurdOpField.Equals(value) <> true) Then
                    Me.GoedgekeurdOpField = value
                    Me.RaisePropertyChanged("GoedgekeurdOp")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property IngediendOp() As Date
            Get
                Return Me.IngediendOpField
            End Get
            Set
                If (Me.IngediendOpField.Equals(value) <> true) Then
                    Me.IngediendOpField = value
                    Me.RaisePropertyChanged("IngediendOp")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' For the same reason as EIStandaard, this must hold a non-Nothing string before the
        ''' object is written.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=8)>  _
        Public Property EmailAdresZorgverzekeraar() As String
            Get
                Return Me.EmailAdresZorgverzekeraarField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailAdresZorgverzekeraarField, value) <> true) Then
                    Me.EmailAdresZorgverzekeraarField = value
                    Me.RaisePropertyChanged("EmailAdresZorgverzekeraar")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the only optional member of the class. Nothing is written as a nil element, and
        ''' a missing element reads back as Nothing.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=9)>  _
        Public Property ReferentieZorgverzekeraar() As String
            Get
                Return Me.ReferentieZorgverzekeraarField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferentieZorgverzekeraarField, value) <> true) Then
                    Me.ReferentieZorgverzekeraarField = value
                    Me.RaisePropertyChanged("ReferentieZorgverzekeraar")
                End If
            End Set
        End Property
        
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The bytes in Data are carried inline in the XML as base64, and Bestandsgrootte is sent as a
    ''' separate number. This class does not compare that number with Data.Length.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Bestand", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class Bestand
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private BestandsnaamField As String
        
        Private BestandsgrootteField As Long
        
        Private DataField() As Byte
        
        ''' <summary>
        ''' The element order is Bestandsnaam (no Order), then Bestandsgrootte (Order 1), then Data
        ''' (Order 2).
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true)>  _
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
        
        ''' <summary>
        ''' This member is required and is written even when it is 0.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Bestandsgrootte() As Long
            Get
                Return Me.BestandsgrootteField
            End Get
            Set
                If (Me.BestandsgrootteField.Equals(value) <> true) Then
                    Me.BestandsgrootteField = value
                    Me.RaisePropertyChanged("Bestandsgrootte")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing array makes writing throw, because the member is required and default values
        ''' are not emitted.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, IsRequired:=true, Order:=2)>  _
        Public Property Data() As Byte()
            Get
                Return Me.DataField
            End Get
            Set
                ' The array is compared by reference. Replacing it with a new array of identical
                ' bytes raises the event, while changing bytes inside the current array raises
                ' nothing because the setter never runs.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Holds any unrecognised Bestand elements so they are written back unchanged.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called only by this class's own setters, after the backing field has been updated.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
