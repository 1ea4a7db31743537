' Defines the data contracts for a status query: a request carrying a list of Long ids, and a
' response holding one DeclaratiestatusResultaat per queried id, with an optional status-change
' payload. It also defines detail records, each identified by a Long, and a fault contract with
' its own namespace. Every class stores each value in a private field behind a property whose
' setter raises PropertyChanged only when the value actually changes. Each class except the
' collection also keeps unknown XML elements in ExtensionData. Request and response use a messages
' namespace, while the element types share a types namespace, so moving a class between them
' changes its wire name.
Namespace svcDownloaden
    
    ''' <summary>
    ''' Detail record for a return file, combining an id, a nested EIStandaard and two timestamps.
    ''' With DataContractSerializer's ordering, members without an Order come first alphabetically,
    ''' then ascending Order, so elements appear as RetourbestandId, EIStandaard, GoedgekeurdOp,
    ''' IngediendOp.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EIRetourbestandDetail", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class EIRetourbestandDetail
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized so the runtime's Serializable-based serialization skips the
        ''' captured unknown elements; only the data contract serializer fills and writes this
        ''' field.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private RetourbestandIdField As Long
        
        ''' <summary>
        ''' Reference field, so it is Nothing until assigned; see the EmitDefaultValue rule on its
        ''' property.
        ''' </summary>
        Private EIStandaardField As EIStandaard
        
        Private GoedgekeurdOpField As Date
        
        Private IngediendOpField As Date
        
        ''' <summary>
        ''' IExtensibleDataObject hook: during deserialization, elements not matched by any
        ''' DataMember are stored here and written back on serialization, so a round trip keeps
        ''' newer fields. Browsable(false) hides it from property grids.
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
        ''' IsRequired means deserialization throws a SerializationException when this element is
        ''' absent; a present value of 0 is accepted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property RetourbestandId() As Long
            Get
                Return Me.RetourbestandIdField
            End Get
            Set
                ' Value-type comparison via Equals, so assigning the current number again raises
                ' no PropertyChanged, while any different number raises it once.
                If (Me.RetourbestandIdField.Equals(value) = false) Then
                    Me.RetourbestandIdField = value
                    Me.RaisePropertyChanged("RetourbestandId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired combined with EmitDefaultValue false means serializing while this property is
        ''' Nothing throws instead of omitting the element, so it must be set before sending.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=1)>  _
        Public Property EIStandaard() As EIStandaard
            Get
                Return Me.EIStandaardField
            End Get
            Set
                ' Reference comparison, so a different EIStandaard instance with identical
                ' contents still counts as a change, and edits made inside the existing instance
                ' raise no event here.
                If (Object.ReferenceEquals(Me.EIStandaardField, value) = false) Then
                    Me.EIStandaardField = value
                    Me.RaisePropertyChanged("EIStandaard")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue stays at its default of true, so an unset date is written as
        ''' Date.MinValue instead of being left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property GoedgekeurdOp() As Date
            Get
                Return Me.GoedgekeurdOpField
            End Get
            Set
                If (Me.GoedgekeurdOpField.Equals(value) = false) Then
                    Me.GoedgekeurdOpField = value
                    Me.RaisePropertyChanged("GoedgekeurdOp")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Highest Order in this class, so this element is written last and expected last when
        ''' read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property IngediendOp() As Date
            Get
                Return Me.IngediendOpField
            End Get
            Set
                If (Me.IngediendOpField.Equals(value) = false) Then
                    Me.IngediendOpField = value
                    Me.RaisePropertyChanged("IngediendOp")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised synchronously on the thread that calls a setter; when nothing is subscribed,
        ''' RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Common notifier for all setters in this class; the name passed must match the property
        ''' name exactly for bound listeners to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Nested record describing a standard by numeric id, code and version parts. Element order is
    ''' StandaardCEI, StandaardCode, StandaardVersie (unordered members sorted ordinally, and 'E'
    ''' sorts before 'o'), then StandaardSubVersie with Order 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EIStandaard", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class EIStandaard
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private StandaardCEIField As Short
        
        Private StandaardCodeField As String
        
        Private StandaardVersieField As Short
        
        ''' <summary>
        ''' OptionalField lets Serializable-based deserialization of older data lacking this field
        ''' succeed, leaving it at 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StandaardSubVersieField As Short
        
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
        ''' First element of this contract because it has no Order and sorts before the other
        ''' unordered names.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StandaardCEI() As Short
            Get
                Return Me.StandaardCEIField
            End Get
            Set
                If (Me.StandaardCEIField.Equals(value) = false) Then
                    Me.StandaardCEIField = value
                    Me.RaisePropertyChanged("StandaardCEI")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and never emitted when Nothing, so serializing with a null code throws; an
        ''' empty string is not Nothing and is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property StandaardCode() As String
            Get
                Return Me.StandaardCodeField
            End Get
            Set
                ' Strings are compared by reference here, so setting an equal but separately built
                ' string raises PropertyChanged even though the text is unchanged.
                If (Object.ReferenceEquals(Me.StandaardCodeField, value) = false) Then
                    Me.StandaardCodeField = value
                    Me.RaisePropertyChanged("StandaardCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StandaardVersie() As Short
            Get
                Return Me.StandaardVersieField
            End Get
            Set
                If (Me.StandaardVersieField.Equals(value) = false) Then
                    Me.StandaardVersieField = value
                    Me.RaisePropertyChanged("StandaardVersie")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required, so a message without this element deserializes with the value 0; with
        ''' Order 3 it is always placed after the three required members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Property StandaardSubVersie() As Short
            Get
                Return Me.StandaardSubVersieField
            End Get
            Set
                If (Me.StandaardSubVersieField.Equals(value) = false) Then
                    Me.StandaardSubVersieField = value
                    Me.RaisePropertyChanged("StandaardSubVersie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Detail record that carries only a required Long id for a PDF return file, with the same
    ''' change-notification and extension-data behaviour as the other records.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PdfRetourbestandDetail", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class PdfRetourbestandDetail
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private PdfIdField As Long
        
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
        Public Property PdfId() As Long
            Get
                Return Me.PdfIdField
            End Get
            Set
                ' An unchanged id raises nothing; for example, assigning 5 twice raises
                ' PropertyChanged only on the first assignment.
                If (Me.PdfIdField.Equals(value) = false) Then
                    Me.PdfIdField = value
                    Me.RaisePropertyChanged("PdfId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Fault payload, in a namespace separate from the request and response types, so it matches
    ''' only faults declared under that namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VspEdpFaultContract", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:faultcontract"),  _
     System.SerializableAttribute()>  _
    Public Class VspEdpFaultContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Typed as Resultaatcode1, a type distinct from the Resultaatcode used by
        ''' DeclaratiestatusResultaat; values cannot be assigned between the two without conversion.
        ''' </summary>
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
                If (Me.ResultaatcodeField.Equals(value) = false) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and not emitted when Nothing, so a fault built without a Message cannot be
        ''' serialized; Order 1 places it after Resultaatcode.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=1)>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageField, value) = false) Then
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
    ''' Request message whose only member is the id list; because that member is required and never
    ''' emitted when Nothing, Declaraties must be set, even to an empty list, before sending.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RaadplegenDeclaratiestatusRequest", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class RaadplegenDeclaratiestatusRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Holds the caller's list instance itself; later changes the caller makes to that list are
        ''' visible through this property.
        ''' </summary>
        Private DeclaratiesField As ArrayOfDeclaratieId
        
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
        Public Property Declaraties() As ArrayOfDeclaratieId
            Get
                Return Me.DeclaratiesField
            End Get
            Set
                ' Only replacing the whole list raises PropertyChanged; Add or Remove on the
                ' existing list goes unnoticed by listeners.
                If (Object.ReferenceEquals(Me.DeclaratiesField, value) = false) Then
                    Me.DeclaratiesField = value
                    Me.RaisePropertyChanged("Declaraties")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Collection contract over List(Of Long): each entry is written as a DeclaratieId element
    ''' inside ArrayOfDeclaratieId, and an empty list yields an empty wrapper element. It adds no
    ''' members of its own, so List's Add, Count and indexer are its whole API.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfDeclaratieId", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1", ItemName:="DeclaratieId"),  _
     System.SerializableAttribute()>  _
    Public Class ArrayOfDeclaratieId
        Inherits System.Collections.Generic.List(Of Long)
        
    End Class
    
    ''' <summary>
    ''' Response message wrapping the per-id results in a single array member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RaadplegenDeclaratiestatusResponse", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class RaadplegenDeclaratiestatusResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ArrayOfDeclaratiestatusResultaatField() As DeclaratiestatusResultaat
        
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
        ''' Plain array, so its length is fixed once assigned; required and not emitted when
        ''' Nothing, so a response with no results needs an empty array rather than Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ArrayOfDeclaratiestatusResultaat() As DeclaratiestatusResultaat()
            Get
                Return Me.ArrayOfDeclaratiestatusResultaatField
            End Get
            Set
                ' Replacing an element inside the array keeps the same reference and raises no
                ' event; only assigning a new array does.
                If (Object.ReferenceEquals(Me.ArrayOfDeclaratiestatusResultaatField, value) = false) Then
                    Me.ArrayOfDeclaratiestatusResultaatField = value
                    Me.RaisePropertyChanged("ArrayOfDeclaratiestatusResultaat")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One result entry: the id it answers, a required result code, and an optional status-change
    ''' payload. Element order is DeclaratieId, Resultaatcode (both unordered, sorted ordinally),
    ''' then Declaratie with Order 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeclaratiestatusResultaat", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DeclaratiestatusResultaat
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private DeclaratieIdField As Long
        
        Private ResultaatcodeField As Resultaatcode
        
        ''' <summary>
        ''' OptionalField keeps Serializable-based reads of data without this field working, leaving
        ''' it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeclaratieField As DeclaratieStatuswijzigingsmelding
        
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
                If (Me.DeclaratieIdField.Equals(value) = false) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so a missing code fails deserialization instead of silently falling back to
        ''' the type's default value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Resultaatcode() As Resultaatcode
            Get
                Return Me.ResultaatcodeField
            End Get
            Set
                If (Me.ResultaatcodeField.Equals(value) = false) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required and EmitDefaultValue left true, so when Nothing it is still written, as an
        ''' element marked nil, and a missing element deserializes to Nothing; callers must check
        ''' for Nothing before reading Status.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property Declaratie() As DeclaratieStatuswijzigingsmelding
            Get
                Return Me.DeclaratieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DeclaratieField, value) = false) Then
                    Me.DeclaratieField = value
                    Me.RaisePropertyChanged("Declaratie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Extends Statuswijzigingsmelding by one required Status member; base members are serialized
    ''' before this one, as the serializer writes base-class members first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeclaratieStatuswijzigingsmelding", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1"),  _
     System.SerializableAttribute()>  _
    Public Class DeclaratieStatuswijzigingsmelding
        Inherits Statuswijzigingsmelding
        
        ''' <summary>
        ''' Holds the status; has no notification of its own beyond the setter below.
        ''' </summary>
        Private StatusField As DeclaratieStatus
        
        ''' <summary>
        ''' Required on read, so a payload lacking Status fails deserialization even though the
        ''' Declaratie property holding it is optional.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Status() As DeclaratieStatus
            Get
                Return Me.StatusField
            End Get
            Set
                ' Uses RaisePropertyChanged inherited from Statuswijzigingsmelding, so listeners
                ' subscribe through the base type's PropertyChanged event; re-assigning an equal
                ' status raises nothing.
                If (Me.StatusField.Equals(value) = false) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property
    End Class
End Namespace
