' Defines the XML shapes for pushing messages: a routing header naming a sender, addressees,
' message type, version and action, and a header for a follow-up message part with a sequence
' number and reference. It also holds the request and empty response for submitting that part, a
' message base with binary and XML payload variants, and a checksum of algorithm and value. The
' types are plain holders for XmlSerializer: Order values fix the element sequence, each type sets
' its own namespace, and the base class's XmlInclude list lets derived payloads be written and
' read. Every setter stores its value and then raises PropertyChanged, even when the value is
' unchanged.
Imports System.Xml.Serialization


Namespace svcBerichtuitwisselingPush
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3")>  _
    Partial Public Class RouteringHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Left out of the output while Nothing, because its element attribute does not set
        ''' IsNullable.
        ''' </summary>
        Private afzenderField As Relatie
        
        ''' <summary>
        ''' Serialized as a wrapper element with one child per Relatie. The items are placed in the
        ''' types namespace rather than the header namespace.
        ''' </summary>
        Private geadresseerdenField() As Relatie
        
        Private berichttypeField As String
        
        Private berichtsubtypeField As String
        
        ''' <summary>
        ''' Integer members are always written, because a value type cannot be Nothing; an unset
        ''' version goes out as 0.
        ''' </summary>
        Private berichtversieField As Integer
        
        Private berichtsubversieField As Integer
        
        Private actieField As String
        
        ''' <summary>
        ''' Orders 0 through 6 fix the element sequence. XmlSerializer requires every serialized
        ''' member of a type to carry an Order once any member does, so a new property here needs
        ''' one too.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Afzender() As Relatie
            Get
                Return Me.afzenderField
            End Get
            Set
                Me.afzenderField = value
                ' Assigns and notifies without comparing to the old value, so listeners are told
                ' even when the same relation is assigned again.
                Me.RaisePropertyChanged("Afzender")
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable false on the items means a Nothing entry inside the array is not written as
        ''' an xsi:nil item. A Nothing array produces no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=1),  _
         System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/types/v3", IsNullable:=false)>  _
        Public Property Geadresseerden() As Relatie()
            Get
                Return Me.geadresseerdenField
            End Get
            Set
                Me.geadresseerdenField = value
                Me.RaisePropertyChanged("Geadresseerden")
            End Set
        End Property
        
        ''' <summary>
        ''' Not nillable, so Nothing omits the element entirely; compare Berichtsubtype below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Berichttype() As String
            Get
                Return Me.berichttypeField
            End Get
            Set
                Me.berichttypeField = value
                Me.RaisePropertyChanged("Berichttype")
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable true writes Nothing as an element with xsi:nil set to true instead of
        ''' omitting it. A receiver therefore always sees the element and can tell an explicit null
        ''' from an absent one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
        Public Property Berichtsubtype() As String
            Get
                Return Me.berichtsubtypeField
            End Get
            Set
                Me.berichtsubtypeField = value
                Me.RaisePropertyChanged("Berichtsubtype")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property Berichtversie() As Integer
            Get
                Return Me.berichtversieField
            End Get
            Set
                Me.berichtversieField = value
                Me.RaisePropertyChanged("Berichtversie")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property Berichtsubversie() As Integer
            Get
                Return Me.berichtsubversieField
            End Get
            Set
                Me.berichtsubversieField = value
                Me.RaisePropertyChanged("Berichtsubversie")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property Actie() As String
            Get
                Return Me.actieField
            End Get
            Set
                Me.actieField = value
                Me.RaisePropertyChanged("Actie")
            End Set
        End Property
        
        ''' <summary>
        ''' Each class has its own event, so handlers attached to a RouteringHeader do not hear
        ''' changes made inside a Relatie it holds.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/types/v3")>  _
    Partial Public Class Relatie
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Paired with Code to describe one party, used both as the sender and as each addressee in
        ''' RouteringHeader.
        ''' </summary>
        Private rolField As String
        
        Private codeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Rol() As String
            Get
                Return Me.rolField
            End Get
            Set
                Me.rolField = value
                Me.RaisePropertyChanged("Rol")
            End Set
        End Property
        
        ''' <summary>
        ''' Code is nillable, so a Nothing code serializes as xsi:nil, while a Nothing Rol is simply
        ''' omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("Code")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/header/v3")>  _
    Partial Public Class VolgendDeelberichtHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Short limits the sequence number to -32768 through 32767. Converting a larger Integer
        ''' such as 40000 to Short throws an OverflowException in Visual Basic before this field is
        ''' reached.
        ''' </summary>
        Private volgnummerField As Short
        
        Private deelberichtReferentieField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Volgnummer() As Short
            Get
                Return Me.volgnummerField
            End Get
            Set
                Me.volgnummerField = value
                Me.RaisePropertyChanged("Volgnummer")
            End Set
        End Property
        
        ''' <summary>
        ''' Not nillable, so Nothing drops the element, while Volgnummer, a value type, is always
        ''' written (0 when unset).
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property DeelberichtReferentie() As String
            Get
                Return Me.deelberichtReferentieField
            End Get
            Set
                Me.deelberichtReferentieField = value
                Me.RaisePropertyChanged("DeelberichtReferentie")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Partial Public Class IndienenVolgendDeelberichtResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has no data members and serializes to an empty element, so the only information it
        ''' carries is that a response arrived.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Partial Public Class IndienenVolgendDeelberichtRequest
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Typed as DataBinary, not Bericht, so this request can carry only a binary payload and
        ''' the serializer writes no xsi:type for it.
        ''' </summary>
        Private berichtField As DataBinary
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Bericht() As DataBinary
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
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Partial Public Class DataBinary
        Inherits Bericht
        
        ''' <summary>
        ''' XmlSerializer writes these bytes as base64 text, which grows by a third: 300 bytes
        ''' become 400 characters.
        ''' </summary>
        Private dataField() As Byte
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Data() As Byte()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
                ' This RaisePropertyChanged is the protected method inherited from Bericht, so
                ' listeners subscribe to the base class event.
                Me.RaisePropertyChanged("Data")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DataXml)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DataBinary))>  _
    Partial Public Class Bericht
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Bericht has no data members. The XmlInclude attributes on it register DataXml and
        ''' DataBinary, so a member typed as Bericht can hold either one; it is written with an
        ''' xsi:type naming the subclass and restored as that subclass on read. Another subclass
        ''' must be listed there as well, or the serializer cannot handle it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by both subclasses, neither of which declares an event of its own.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/messages/v3")>  _
    Partial Public Class DataXml
        Inherits Bericht
        
        ''' <summary>
        ''' Holds a single arbitrary XML element as the payload, so its content is not bound to any
        ''' type declared here.
        ''' </summary>
        Private anyField As System.Xml.XmlElement
        
        ''' <summary>
        ''' XmlAnyElement writes the element as is, with its own name and namespace, and on reading
        ''' captures an element that matches no other member.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute(Order:=0)>  _
        Public Property Any() As System.Xml.XmlElement
            Get
                Return Me.anyField
            End Get
            Set
                Me.anyField = value
                Me.RaisePropertyChanged("Any")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/types/v3")>  _
    Partial Public Class Checksum
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Nothing in this class computes or checks a checksum; Algoritme and Waarde are stored
        ''' exactly as given.
        ''' </summary>
        Private algoritmeField As String
        
        Private waardeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Algoritme() As String
            Get
                Return Me.algoritmeField
            End Get
            Set
                Me.algoritmeField = value
                Me.RaisePropertyChanged("Algoritme")
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as text, so the format of the value is whatever the producer supplied.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Waarde() As String
            Get
                Return Me.waardeField
            End Get
            Set
                Me.waardeField = value
                Me.RaisePropertyChanged("Waarde")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raised after each assignment to Algoritme or Waarde, whether or not the value changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
