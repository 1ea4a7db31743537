' Data contracts for a download query: a request with optional filters, a per-standard search
' criterion, and a response that holds Declaratie entries with a result code and a count. Each
' class implements IExtensibleDataObject, so elements the contract does not know are kept in
' ExtensionData and written back on reserialization. Each class also implements
' INotifyPropertyChanged. Its setters compare the old and new value and raise PropertyChanged only
' when they differ, using Equals for value and Nullable types and ReferenceEquals for reference
' types. Member order in the XML follows the DataContractSerializer rule: members without Order
' come first, alphabetically, and ordered members follow by Order.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace svcDownloaden
    
    ''' <summary>
    ''' Name and Namespace set the XML names. The request uses the messages namespace, while the
    ''' other three classes use the types namespace.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OpvragenTeVerwerkenRetourInformatieRequest", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1")>  _
    Public Class OpvragenTeVerwerkenRetourInformatieRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The DataContractSerializer fills this with unknown elements. NonSerialized keeps it out
        ''' of binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so an omitted filter is held as Nothing instead of 0. OptionalField lets
        ''' binary deserialization accept streams that lack this field.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeclaratieIdField As System.Nullable(Of Long)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EIStandaardenField As ArrayOfEIStandaardZoekCriteria
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LaatstOntvangenRetourbestandIdField As System.Nullable(Of Long)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NegeerPdfIdsField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Browsable false hides this from property grids. The value is only meant to round-trip
        ''' unknown data.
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
        ''' None of the four request members has an Order, so they are written alphabetically:
        ''' DeclaratieId, EIStandaarden, LaatstOntvangenRetourbestandId, NegeerPdfIds.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeclaratieId() As System.Nullable(Of Long)
            Get
                Return Me.DeclaratieIdField
            End Get
            Set
                ' Nullable.Equals treats two Nothing values as equal. For example, with 5 stored,
                ' setting 5 again raises nothing, while setting Nothing stores it and raises
                ' PropertyChanged.
                If (Me.DeclaratieIdField.Equals(value) <> true) Then
                    Me.DeclaratieIdField = value
                    Me.RaisePropertyChanged("DeclaratieId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EIStandaarden() As ArrayOfEIStandaardZoekCriteria
            Get
                Return Me.EIStandaardenField
            End Get
            Set
                ' Compares references, so a different list object with identical contents still
                ' replaces the field and raises the event.
                If (Object.ReferenceEquals(Me.EIStandaardenField, value) <> true) Then
                    Me.EIStandaardenField = value
                    Me.RaisePropertyChanged("EIStandaarden")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LaatstOntvangenRetourbestandId() As System.Nullable(Of Long)
            Get
                Return Me.LaatstOntvangenRetourbestandIdField
            End Get
            Set
                ' Same Nullable comparison as DeclaratieId: a repeated equal value or a repeated
                ' Nothing raises nothing.
                If (Me.LaatstOntvangenRetourbestandIdField.Equals(value) <> true) Then
                    Me.LaatstOntvangenRetourbestandIdField = value
                    Me.RaisePropertyChanged("LaatstOntvangenRetourbestandId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NegeerPdfIds() As System.Nullable(Of Boolean)
            Get
                Return Me.NegeerPdfIdsField
            End Get
            Set
                ' Three states are possible: Nothing, True and False. Switching between Nothing
                ' and False counts as a change.
                If (Me.NegeerPdfIdsField.Equals(value) <> true) Then
                    Me.NegeerPdfIdsField = value
                    Me.RaisePropertyChanged("NegeerPdfIds")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called only from the setters above and only after a real change. If no handler is
        ''' attached, RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EIStandaardZoekCriteria", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1")>  _
    Public Class EIStandaardZoekCriteria
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Has no OptionalField mark, unlike StandaardSubVersie. StandaardCode and StandaardVersie
        ''' are the two required members of this contract.
        ''' </summary>
        Private StandaardCodeField As String
        
        Private StandaardVersieField As Short
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StandaardSubVersieField As System.Nullable(Of Short)
        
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
        ''' IsRequired together with EmitDefaultValue false makes serialization throw when
        ''' StandaardCode is Nothing, so it must be set before the request is sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property StandaardCode() As String
            Get
                Return Me.StandaardCodeField
            End Get
            Set
                ' Compares string references, not text. Assigning an equal string held in a
                ' different instance still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.StandaardCodeField, value) <> true) Then
                    Me.StandaardCodeField = value
                    Me.RaisePropertyChanged("StandaardCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue keeps its default, so a value of 0 is still written. IsRequired makes
        ''' deserialization fail if the element is missing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StandaardVersie() As Short
            Get
                Return Me.StandaardVersieField
            End Get
            Set
                If (Me.StandaardVersieField.Equals(value) <> true) Then
                    Me.StandaardVersieField = value
                    Me.RaisePropertyChanged("StandaardVersie")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places this after the unordered StandaardCode and StandaardVersie. It is the
        ''' only optional member of the criterion.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property StandaardSubVersie() As System.Nullable(Of Short)
            Get
                Return Me.StandaardSubVersieField
            End Get
            Set
                If (Me.StandaardSubVersieField.Equals(value) <> true) Then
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
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OpvragenTeVerwerkenRetourInformatieResponse", [Namespace]:="urn:www-dorviren-nl:messages:vsp:edp:declareren:downloaden:v1")>  _
    Public Class OpvragenTeVerwerkenRetourInformatieResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Has no Order, so it is written before Resultaatcode (Order 1) and AantalResultaten
        ''' (Order 2).
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultatenField() As Declaratie
        
        Private ResultaatcodeField As Resultaatcode
        
        ''' <summary>
        ''' Stored separately from Resultaten. Setting either one does not update the other, so a
        ''' count and the array length can differ.
        ''' </summary>
        Private AantalResultatenField As Long
        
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
        Public Property Resultaten() As Declaratie()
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
        
        ''' <summary>
        ''' Required. As a value type it starts at its zero value until it is assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Resultaatcode() As Resultaatcode
            Get
                Return Me.ResultaatcodeField
            End Get
            Set
                ' Value comparison through Equals, so assigning the current value raises nothing.
                If (Me.ResultaatcodeField.Equals(value) <> true) Then
                    Me.ResultaatcodeField = value
                    Me.RaisePropertyChanged("Resultaatcode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property AantalResultaten() As Long
            Get
                Return Me.AantalResultatenField
            End Get
            Set
                ' A plain Long comparison. For example, with 3 stored, assigning 3 leaves the
                ' event silent and assigning 4 raises it.
                If (Me.AantalResultatenField.Equals(value) <> true) Then
                    Me.AantalResultatenField = value
                    Me.RaisePropertyChanged("AantalResultaten")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Declaratie", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1")>  _
    Public Class Declaratie
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A non-nullable Long here, while the request's filter of the same name is Nullable.
        ''' </summary>
        Private DeclaratieIdField As Long
        
        Private DeclaratieStatusField As DeclaratieStatus
        
        Private RetourbestandenField As ArrayOfEIRetourbestanden
        
        Private PdfBestandenField As ArrayOfPdfRetourbestanden
        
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
        ''' DeclaratieId, DeclaratieStatus and Retourbestanden have no Order, so they are written
        ''' alphabetically, and PdfBestanden follows with Order 3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        ''' <summary>
        ''' Required with EmitDefaultValue false, so serialization throws if this is Nothing. Assign
        ''' a collection, which may be empty, before reserializing a Declaratie.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Retourbestanden() As ArrayOfEIRetourbestanden
            Get
                Return Me.RetourbestandenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RetourbestandenField, value) <> true) Then
                    Me.RetourbestandenField = value
                    Me.RaisePropertyChanged("Retourbestanden")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same Nothing rule as Retourbestanden. Order 3 keeps it as the last element of a
        ''' Declaratie.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=3)>  _
        Public Property PdfBestanden() As ArrayOfPdfRetourbestanden
            Get
                Return Me.PdfBestandenField
            End Get
            Set
                ' Compares references, so replacing the collection with another instance raises
                ' the event even when both hold the same entries.
                If (Object.ReferenceEquals(Me.PdfBestandenField, value) <> true) Then
                    Me.PdfBestandenField = value
                    Me.RaisePropertyChanged("PdfBestanden")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
