' Holds the data shapes and SOAP message contracts for two submit operations, one for a whole
' message and one for the first part of a split message. Each data class keeps its values in
' private fields behind properties. Each setter stores the value and then raises PropertyChanged
' with the property name. XmlElement Order values fix the element sequence the XML serializer
' reads and writes. The message contract classes group header objects, which travel as SOAP
' headers, with one request or response object that forms the wrapped body, so a caller fills the
' data objects, passes them to a request contract constructor, and reads the reply through the
' response contract's single body member.
Option Strict On
Option Explicit On


Namespace svcBerichtuitwisselingPush
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3")>  _
    Public Class EersteDeelberichtHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for AantalDeelberichten; as a Short it holds only -32768 to 32767, so a
        ''' larger count cannot be assigned, and nothing here checks for negative values.
        ''' </summary>
        Private aantalDeelberichtenField As Short
        
        ''' <summary>
        ''' Backing field for DeelberichtReferentie; the element is not marked nullable, so a
        ''' Nothing value is left out of the serialized XML rather than written as nil.
        ''' </summary>
        Private deelberichtReferentieField As String
        
        ''' <summary>
        ''' Backing field for ChecksumTotaleBestand, serialized as the third child element, after
        ''' AantalDeelberichten and DeelberichtReferentie, because its property has Order:=2.
        ''' </summary>
        Private checksumTotaleBestandField As Checksum
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property AantalDeelberichten() As Short
            Get
                ' Returns the stored value directly, so a header whose count was never set reads
                ' 0.
                Return Me.aantalDeelberichtenField
            End Get
            Set
                ' The value is stored before the event is raised, so handlers that read
                ' AantalDeelberichten inside PropertyChanged already see the new count.
                Me.aantalDeelberichtenField = value
                ' The event fires on every assignment, including one that stores the same number
                ' again, and also while the XML serializer fills the object through this setter
                ' during deserialization.
                Me.RaisePropertyChanged("AantalDeelberichten")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property DeelberichtReferentie() As String
            Get
                Return Me.deelberichtReferentieField
            End Get
            Set
                Me.deelberichtReferentieField = value
                ' The literal "DeelberichtReferentie" must match the property name exactly;
                ' renaming the property without changing this string would stop listeners that
                ' filter on the new name from being notified.
                Me.RaisePropertyChanged("DeelberichtReferentie")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ChecksumTotaleBestand() As Checksum
            Get
                Return Me.checksumTotaleBestandField
            End Get
            Set
                Me.checksumTotaleBestandField = value
                Me.RaisePropertyChanged("ChecksumTotaleBestand")
            End Set
        End Property
        
        ''' <summary>
        ''' VB creates a hidden delegate field named PropertyChangedEvent for this event;
        ''' RaisePropertyChanged reads that field directly, and it stays Nothing until a handler is
        ''' added.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by every setter in this class; listeners compare propertyName to property names,
        ''' so each caller passes its own property name as a string literal.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The delegate is copied to a local first so that a handler removed on another thread
            ' between the check and the call cannot turn the invocation into a call on Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the setter's thread, so an exception thrown by a
                ' handler propagates out of the property setter after the backing field has
                ' already changed.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Public Class IndienenEersteDeelberichtResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for ConversatieId; unlike the same value in ConversatieHeader, this
        ''' element is not marked nullable, so Nothing is left out of the XML rather than written as
        ''' nil.
        ''' </summary>
        Private conversatieIdField As String
        
        ''' <summary>
        ''' Backing field for TraceerId, written after ConversatieId because its property has
        ''' Order:=1.
        ''' </summary>
        Private traceerIdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ConversatieId() As String
            Get
                Return Me.conversatieIdField
            End Get
            Set
                Me.conversatieIdField = value
                Me.RaisePropertyChanged("ConversatieId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property TraceerId() As String
            Get
                Return Me.traceerIdField
            End Get
            Set
                Me.traceerIdField = value
                ' Same store-then-notify order as the other setters, so a listener reading
                ' TraceerId sees the assigned value.
                Me.RaisePropertyChanged("TraceerId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same copy-then-invoke pattern as in EersteDeelberichtHeader; each class carries its own
        ''' copy because each declares its own PropertyChanged event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Public Class IndienenEersteDeelberichtRequest
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Typed as a raw XmlElement, so the serializer carries this part as an XML node rather
        ''' than mapping it to a typed class; callers build or read it with the System.Xml DOM.
        ''' </summary>
        Private berichtInfoField As System.Xml.XmlElement
        
        ''' <summary>
        ''' Backing field for the Bericht body part; here its type is DataBinary, whereas in
        ''' IndienenBerichtRequest the property of the same name has type Bericht.
        ''' </summary>
        Private berichtField As DataBinary
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property BerichtInfo() As System.Xml.XmlElement
            Get
                ' Returns the live XmlElement reference, so edits made to the node through it
                ' change this request without raising PropertyChanged.
                Return Me.berichtInfoField
            End Get
            Set
                Me.berichtInfoField = value
                Me.RaisePropertyChanged("BerichtInfo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Bericht() As DataBinary
            Get
                Return Me.berichtField
            End Get
            Set
                Me.berichtField = value
                ' Raised with the name "Bericht", the same string the whole-message request uses
                ' for its differently typed property.
                Me.RaisePropertyChanged("Bericht")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/types/v3")>  _
    Public Class SleutelWaardePaar
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for Sleutel, the single key of the pair, written before the values because
        ''' of Order:=0.
        ''' </summary>
        Private sleutelField As String
        
        ''' <summary>
        ''' Values are held as an array so one key can carry several entries;
        ''' XmlElementAttribute("Waarde") writes each item as a repeated Waarde element with no
        ''' wrapping element, and Nothing or an empty array writes none.
        ''' </summary>
        Private waardeField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Sleutel() As String
            Get
                Return Me.sleutelField
            End Get
            Set
                Me.sleutelField = value
                Me.RaisePropertyChanged("Sleutel")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Waarde", Order:=1)>  _
        Public Property Waarde() As String()
            Get
                ' The getter hands out the array itself, so changing an item in place alters the
                ' stored values without raising PropertyChanged; only assigning a new array raises
                ' it.
                Return Me.waardeField
            End Get
            Set
                Me.waardeField = value
                ' Raised once per array assignment regardless of how many items the new array
                ' holds.
                Me.RaisePropertyChanged("Waarde")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3")>  _
    Public Class ConversatieHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All three properties of this header are marked IsNullable:=true, so a Nothing value is
        ''' written as an empty element with xsi:nil="true" instead of being left out, and reading a
        ''' nil element gives Nothing.
        ''' </summary>
        Private conversatieIdField As String
        
        Private traceerIdField As String
        
        ''' <summary>
        ''' Backing field for AlsAntwoordOp, third in the header because of Order:=2.
        ''' </summary>
        Private alsAntwoordOpField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property ConversatieId() As String
            Get
                Return Me.conversatieIdField
            End Get
            Set
                Me.conversatieIdField = value
                ' Notification follows the store, as in every class here, so listeners never
                ' observe the old ConversatieId.
                Me.RaisePropertyChanged("ConversatieId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property TraceerId() As String
            Get
                Return Me.traceerIdField
            End Get
            Set
                Me.traceerIdField = value
                Me.RaisePropertyChanged("TraceerId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property AlsAntwoordOp() As String
            Get
                Return Me.alsAntwoordOpField
            End Get
            Set
                Me.alsAntwoordOpField = value
                Me.RaisePropertyChanged("AlsAntwoordOp")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3")>  _
    Public Class ReferentieHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for ReferentieId, the only value in this header; it is not nullable, so
        ''' Nothing omits the child element while the ReferentieHeader element itself can still be
        ''' written.
        ''' </summary>
        Private referentieIdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ReferentieId() As String
            Get
                Return Me.referentieIdField
            End Get
            Set
                Me.referentieIdField = value
                ' The literal must stay in step with the property name ReferentieId for listeners
                ' to match it.
                Me.RaisePropertyChanged("ReferentieId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Public Class IndienenBerichtResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same two fields and element order as IndienenEersteDeelberichtResponse; this type is the
        ''' body member of IndienenBerichtResponse1.
        ''' </summary>
        Private conversatieIdField As String
        
        Private traceerIdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ConversatieId() As String
            Get
                Return Me.conversatieIdField
            End Get
            Set
                Me.conversatieIdField = value
                Me.RaisePropertyChanged("ConversatieId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property TraceerId() As String
            Get
                Return Me.traceerIdField
            End Get
            Set
                Me.traceerIdField = value
                Me.RaisePropertyChanged("TraceerId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Public Class IndienenBerichtRequest
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same raw XmlElement handling as IndienenEersteDeelberichtRequest.BerichtInfo, written
        ''' first because of Order:=0.
        ''' </summary>
        Private berichtInfoField As System.Xml.XmlElement
        
        ''' <summary>
        ''' Holds the message content as a Bericht object, where the first-part request uses
        ''' DataBinary for the same property name.
        ''' </summary>
        Private berichtField As Bericht
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property BerichtInfo() As System.Xml.XmlElement
            Get
                Return Me.berichtInfoField
            End Get
            Set
                Me.berichtInfoField = value
                Me.RaisePropertyChanged("BerichtInfo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Bericht() As Bericht
            Get
                Return Me.berichtField
            End Get
            Set
                Me.berichtField = value
                Me.RaisePropertyChanged("Bericht")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run before the setter returns, so the caller continues only after every
                ' listener has finished.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenBericht", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenBerichtRequest1
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public RouteringHeader As RouteringHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public ReferentieHeader As ReferentieHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public ConversatieHeader As ConversatieHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3"),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Aspect", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3", IsNullable:=false)>  _
        Public VerwerkingscontextHeader() As SleutelWaardePaar
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public Request As IndienenBerichtRequest
        
        '''<remarks/>
        Public Sub New()
            ' Leaves every header and the body Nothing; serialization needs a parameterless
            ' constructor to create the instance before filling its members.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal RouteringHeader As RouteringHeader, ByVal ReferentieHeader As ReferentieHeader, ByVal ConversatieHeader As ConversatieHeader, ByVal VerwerkingscontextHeader() As SleutelWaardePaar, ByVal Request As IndienenBerichtRequest)
            ' Assigns each argument unchanged to the field of the same name, with no checks on any
            ' of them.
            MyBase.New
            ' Me. is required because each parameter has the same name as its field and would
            ' otherwise refer to itself.
            Me.RouteringHeader = RouteringHeader
            Me.ReferentieHeader = ReferentieHeader
            Me.ConversatieHeader = ConversatieHeader
            ' The array reference is stored, not copied, so later changes to the caller's array
            ' items show up in this request.
            Me.VerwerkingscontextHeader = VerwerkingscontextHeader
            ' Request becomes the single wrapped body member inside the IndienenBericht wrapper
            ' element, while the four values above travel as SOAP headers.
            Me.Request = Request
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenBerichtResponse", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenBerichtResponse1
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public IndienenBerichtResult As IndienenBerichtResponse
        
        '''<remarks/>
        Public Sub New()
            ' Leaves IndienenBerichtResult Nothing until deserialization or the caller sets it.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal IndienenBerichtResult As IndienenBerichtResponse)
            MyBase.New
            ' The response body has only this member, so reading the reply means reading
            ' ConversatieId and TraceerId from IndienenBerichtResult.
            Me.IndienenBerichtResult = IndienenBerichtResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenEersteDeelbericht", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenEersteDeelberichtRequest1
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public RouteringHeader As RouteringHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public ReferentieHeader As ReferentieHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public ConversatieHeader As ConversatieHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3"),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Aspect", [Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3", IsNullable:=false)>  _
        Public VerwerkingscontextHeader() As SleutelWaardePaar
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public EersteDeelberichtHeader As EersteDeelberichtHeader
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public Request As IndienenEersteDeelberichtRequest
        
        '''<remarks/>
        Public Sub New()
            ' As with the whole-message request, every member including EersteDeelberichtHeader
            ' starts as Nothing.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal RouteringHeader As RouteringHeader, ByVal ReferentieHeader As ReferentieHeader, ByVal ConversatieHeader As ConversatieHeader, ByVal VerwerkingscontextHeader() As SleutelWaardePaar, ByVal EersteDeelberichtHeader As EersteDeelberichtHeader, ByVal Request As IndienenEersteDeelberichtRequest)
            ' Takes the same first four headers in the same order as IndienenBerichtRequest1's
            ' constructor, with EersteDeelberichtHeader as the fifth parameter just before
            ' Request.
            MyBase.New
            Me.RouteringHeader = RouteringHeader
            Me.ReferentieHeader = ReferentieHeader
            Me.ConversatieHeader = ConversatieHeader
            ' Stores the caller's array reference, so the Aspect entries sent are whatever the
            ' array holds when the message is serialized.
            Me.VerwerkingscontextHeader = VerwerkingscontextHeader
            ' This header goes out as a fifth SOAP header, so AantalDeelberichten,
            ' DeelberichtReferentie and ChecksumTotaleBestand travel beside the routing and
            ' conversation headers rather than in the body.
            Me.EersteDeelberichtHeader = EersteDeelberichtHeader
            ' The body carries only BerichtInfo and the DataBinary Bericht inside the
            ' IndienenEersteDeelbericht wrapper element.
            Me.Request = Request
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenEersteDeelberichtResponse", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenEersteDeelberichtResponse1
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public IndienenEersteDeelberichtResult As IndienenEersteDeelberichtResponse
        
        '''<remarks/>
        Public Sub New()
            ' Leaves IndienenEersteDeelberichtResult Nothing until it is filled from a reply or by
            ' the caller.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal IndienenEersteDeelberichtResult As IndienenEersteDeelberichtResponse)
            MyBase.New
            ' Stores the response object as the only body member, inside the
            ' IndienenEersteDeelberichtResponse wrapper element.
            Me.IndienenEersteDeelberichtResult = IndienenEersteDeelberichtResult
        End Sub
    End Class
End Namespace
