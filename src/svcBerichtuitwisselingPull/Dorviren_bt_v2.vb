' Data contracts for a request that asks for a list of messages and for the list that comes back.
' OphalenLijstBerichtenRequest carries one Zoekpad. Zoekpad is a base type, and its three known
' subtypes select by message type, by conversation id or by the message being answered. The
' KnownType attributes let the serializer write and read whichever subtype is assigned.
' OphalenLijstBerichtenResponse is a list of BerichtMetadata, each made of four parts. Each
' property setter raises PropertyChanged only when the value actually changes, and ExtensionData
' holds any XML elements the contract does not map, so they survive a read and rewrite.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace svcBerichtuitwisselingPull
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="OphalenLijstBerichtenRequest", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/messages/v2")> _
    Partial Public Class OphalenLijstBerichtenRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps this out of the binary serialization that SerializableAttribute
        ''' enables. The DataContractSerializer fills and emits it through IExtensibleDataObject
        ''' instead.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' May hold any of the three Zoekpad subtypes, which are then serialized with an xsi:type
        ''' marker naming the actual type.
        ''' </summary>
        Private ZoekpadField As Zoekpad

        ''' <summary>
        ''' Unmapped elements read during deserialization are stored here and written back on the
        ''' next serialization of this same instance.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization fail when the element is absent. Combined with
        ''' EmitDefaultValue False, serializing while the value is Nothing throws, so a Zoekpad must
        ''' be assigned before the request is sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property Zoekpad() As Zoekpad
            Get
                Return Me.ZoekpadField
            End Get
            Set(ByVal value As Zoekpad)
                ' The comparison is by reference: assigning the same instance raises nothing,
                ' while a different instance with equal contents still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.ZoekpadField, value) <> True) Then
                    Me.ZoekpadField = value
                    Me.RaisePropertyChanged("Zoekpad")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With no subscribers, RaiseEvent does nothing, so setters work without anyone listening.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that derived types can raise the event, although this class is not
        ''' inherited here.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="Zoekpad", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2"), _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZoekpadOpBerichttype)), _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZoekpadOpConversatieId)), _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZoekpadOpAlsAntwoordOp))> _
    Partial Public Class Zoekpad
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Same role as in the request: kept out of binary serialization and filled only by the
        ''' data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Inherited by all three subtypes, so unknown elements are kept whichever search path was
        ''' deserialized.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Declared once here. The subtypes have no event of their own and notify through this one.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Every setter in the three subtypes calls this inherited method, so a handler attached to
        ''' a Zoekpad reference sees changes to subtype properties too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ZoekpadOpBerichttype", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")> _
    Partial Public Class ZoekpadOpBerichttype
        Inherits Zoekpad

        ''' <summary>
        ''' The only required member of this search path. The six others are optional narrowing
        ''' values.
        ''' </summary>
        Private BerichttypeField As String

        ''' <summary>
        ''' OptionalField lets binary deserialization of older data succeed when this field is
        ''' missing. The same applies to the five fields below.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private BerichtsubtypeField As String

        ''' <summary>
        ''' Nullable, so Nothing means no version filter. Because EmitDefaultValue is left at True,
        ''' a Nothing value is still written as a nil element.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private BerichtversieField As Global.System.Nullable(Of Integer)

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private BerichtsubversieField As Global.System.Nullable(Of Integer)

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ActieField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private GeadresseerdeRolField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private GeadresseerdeCodeField As String

        ''' <summary>
        ''' Has no Order, so it is written before all the ordered members. Members without an Order
        ''' come first, then the rest by Order ascending.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property Berichttype() As String
            Get
                Return Me.BerichttypeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.BerichttypeField, value) <> True) Then
                    Me.BerichttypeField = value
                    Me.RaisePropertyChanged("Berichttype")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places this directly after Berichttype. Changing these numbers changes the
        ''' element sequence that the schema expects.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=1)> _
        Public Property Berichtsubtype() As String
            Get
                Return Me.BerichtsubtypeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.BerichtsubtypeField, value) <> True) Then
                    Me.BerichtsubtypeField = value
                    Me.RaisePropertyChanged("Berichtsubtype")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public Property Berichtversie() As Global.System.Nullable(Of Integer)
            Get
                Return Me.BerichtversieField
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                ' Nullable Equals compares values, not references. Nothing to Nothing or 3 to 3
                ' raises no event; 3 to Nothing, or Nothing to 3, raises one.
                If (Me.BerichtversieField.Equals(value) <> True) Then
                    Me.BerichtversieField = value
                    Me.RaisePropertyChanged("Berichtversie")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=3)> _
        Public Property Berichtsubversie() As Global.System.Nullable(Of Integer)
            Get
                Return Me.BerichtsubversieField
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                ' Same value comparison as Berichtversie.
                If (Me.BerichtsubversieField.Equals(value) <> True) Then
                    Me.BerichtsubversieField = value
                    Me.RaisePropertyChanged("Berichtsubversie")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=4)> _
        Public Property Actie() As String
            Get
                Return Me.ActieField
            End Get
            Set(ByVal value As String)
                ' Like the other String setters, this compares by reference. An equal string in a
                ' different instance still raises the event.
                If (Object.ReferenceEquals(Me.ActieField, value) <> True) Then
                    Me.ActieField = value
                    Me.RaisePropertyChanged("Actie")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=5)> _
        Public Property GeadresseerdeRol() As String
            Get
                Return Me.GeadresseerdeRolField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GeadresseerdeRolField, value) <> True) Then
                    Me.GeadresseerdeRolField = value
                    Me.RaisePropertyChanged("GeadresseerdeRol")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=6)> _
        Public Property GeadresseerdeCode() As String
            Get
                Return Me.GeadresseerdeCodeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GeadresseerdeCodeField, value) <> True) Then
                    Me.GeadresseerdeCodeField = value
                    Me.RaisePropertyChanged("GeadresseerdeCode")
                End If
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ZoekpadOpConversatieId", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")> _
    Partial Public Class ZoekpadOpConversatieId
        Inherits Zoekpad

        ''' <summary>
        ''' Single required value of this search path.
        ''' </summary>
        Private ConversatieIdField As String

        ''' <summary>
        ''' Required and never emitted as default, so serializing with Nothing here throws.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property ConversatieId() As String
            Get
                Return Me.ConversatieIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ConversatieIdField, value) <> True) Then
                    Me.ConversatieIdField = value
                    Me.RaisePropertyChanged("ConversatieId")
                End If
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ZoekpadOpAlsAntwoordOp", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")> _
    Partial Public Class ZoekpadOpAlsAntwoordOp
        Inherits Zoekpad

        ''' <summary>
        ''' Single required value of this search path.
        ''' </summary>
        Private AlsAntwoordOpField As String

        ''' <summary>
        ''' Same required rule as ConversatieId: the value must be set before serializing.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property AlsAntwoordOp() As String
            Get
                Return Me.AlsAntwoordOpField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.AlsAntwoordOpField, value) <> True) Then
                    Me.AlsAntwoordOpField = value
                    Me.RaisePropertyChanged("AlsAntwoordOp")
                End If
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.Runtime.Serialization.CollectionDataContractAttribute([Name]:="OphalenLijstBerichtenResponse", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/messages/v2", ItemName:="BerichtMetadata")> _
    Partial Public Class OphalenLijstBerichtenResponse
        Inherits System.Collections.Generic.List(Of BerichtMetadata)
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="BerichtMetadata", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/types/v2")> _
    Partial Public Class BerichtMetadata
        Inherits Global.System.Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from binary serialization, as in the other contracts.
        ''' </summary>
        <Global.System.NonSerializedAttribute()> _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Required member with no Order. It is written first, because unordered members are sorted
        ''' alphabetically and this name comes before Routeringgegevens.
        ''' </summary>
        Private BasisgegevensField As Basisgegevens

        ''' <summary>
        ''' Required and unordered, so it follows Basisgegevens and comes before the two ordered
        ''' members.
        ''' </summary>
        Private RouteringgegevensField As Routeringgegevens

        ''' <summary>
        ''' Required, but Order 2 places it after both unordered members.
        ''' </summary>
        Private ReferentiegegevensField As Referentiegegevens

        ''' <summary>
        ''' The only optional part of the metadata. OptionalField covers binary deserialization when
        ''' it is missing.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private VerwerkingscontextField As Verwerkingscontext

        ''' <summary>
        ''' Preserves unknown elements inside each list item for a read and rewrite.
        ''' </summary>
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As Global.System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired means a response item without this element fails to deserialize.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property Basisgegevens() As Basisgegevens
            Get
                Return Me.BasisgegevensField
            End Get
            Set(ByVal value As Basisgegevens)
                If (Object.ReferenceEquals(Me.BasisgegevensField, value) <> True) Then
                    Me.BasisgegevensField = value
                    Me.RaisePropertyChanged("Basisgegevens")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Also required, with the same failure on a missing element.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False)> _
        Public Property Routeringgegevens() As Routeringgegevens
            Get
                Return Me.RouteringgegevensField
            End Get
            Set(ByVal value As Routeringgegevens)
                If (Object.ReferenceEquals(Me.RouteringgegevensField, value) <> True) Then
                    Me.RouteringgegevensField = value
                    Me.RaisePropertyChanged("Routeringgegevens")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 2 with no member using Order 1. Only the relative order matters, so it still
        ''' follows the two unordered members.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, EmitDefaultValue:=False, Order:=2)> _
        Public Property Referentiegegevens() As Referentiegegevens
            Get
                Return Me.ReferentiegegevensField
            End Get
            Set(ByVal value As Referentiegegevens)
                If (Object.ReferenceEquals(Me.ReferentiegegevensField, value) <> True) Then
                    Me.ReferentiegegevensField = value
                    Me.RaisePropertyChanged("Referentiegegevens")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Not required, so an item without it deserializes with Nothing here. Order 3 makes it the
        ''' last element.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(Order:=3)> _
        Public Property Verwerkingscontext() As Verwerkingscontext
            Get
                Return Me.VerwerkingscontextField
            End Get
            Set(ByVal value As Verwerkingscontext)
                ' The reference comparison means reassigning the same object raises no event.
                If (Object.ReferenceEquals(Me.VerwerkingscontextField, value) <> True) Then
                    Me.VerwerkingscontextField = value
                    Me.RaisePropertyChanged("Verwerkingscontext")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each list item has its own event, so a subscriber must attach to every item it wants to
        ''' watch.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Called only by the four setters above, each passing its own property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
