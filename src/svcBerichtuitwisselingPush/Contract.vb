' Declares the client-side WCF service contract for submitting messages, plus three data-contract
' enums used by a separate download service. Each of the three interface operations is declared
' twice, once synchronous and once returning a Task, and both members share one SOAP Action. A
' channel or generated client built from this interface can therefore call either form for the
' same wire operation. The enums carry no behaviour; they only fix how status and result values
' are named on the wire.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace svcBerichtuitwisselingPush
    
    ''' <summary>
    ''' ConfigurationName is the key an endpoint's contract setting in the application configuration
    ''' must match; renaming the interface alone does not change it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", ConfigurationName:="svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3")>  _
    Public Interface BerichtuitwisselingServiceV3
        
        ''' <summary>
        ''' The synchronous member carries XmlSerializerFormat with SupportFaults, so its messages
        ''' go through XmlSerializer and declared SOAP faults are serialized the same way. Its
        ''' Task-returning twin below repeats only the Action and ReplyAction.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenBericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenBericht/reply")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function IndienenBericht(ByVal request As IndienenBerichtRequest1) As IndienenBerichtResponse1
        
        ''' <summary>
        ''' Action and ReplyAction must stay identical to the synchronous member above so that WCF
        ''' pairs the two as one operation instead of rejecting a duplicate Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenBericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenBericht/reply")>  _
        Function IndienenBerichtAsync(ByVal request As IndienenBerichtRequest1) As System.Threading.Tasks.Task(Of IndienenBerichtResponse1)
        
        ''' <summary>
        ''' Follows the same sync/async pairing as IndienenBericht, with its own Action, request
        ''' type and response type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenEersteDeelbericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenEersteDeelbericht/reply")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function IndienenEersteDeelbericht(ByVal request As IndienenEersteDeelberichtRequest1) As IndienenEersteDeelberichtResponse1
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenEersteDeelbericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenEersteDeelbericht/reply")>  _
        Function IndienenEersteDeelberichtAsync(ByVal request As IndienenEersteDeelberichtRequest1) As System.Threading.Tasks.Task(Of IndienenEersteDeelberichtResponse1)
        
        ''' <summary>
        ''' The same pairing again. Keep the Action strings of both members in step when editing
        ''' either one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenVolgendDeelbericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenVolgendDeelbericht/reply")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function IndienenVolgendDeelbericht(ByVal request As IndienenVolgendDeelberichtRequest1) As IndienenVolgendDeelberichtResponse1
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenVolgendDeelbericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/v3/IndienenVolgendDeelbericht/reply")>  _
        Function IndienenVolgendDeelberichtAsync(ByVal request As IndienenVolgendDeelberichtRequest1) As System.Threading.Tasks.Task(Of IndienenVolgendDeelberichtResponse1)
        
    End Interface
    
End Namespace

Namespace svcDownloaden
    
    ''' <summary>
    ''' Name and Namespace in the DataContract fix the schema type identity. Renaming the .NET enum
    ''' does not change what is exchanged, but editing these strings does.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeclaratieStatus", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1")>  _
    Public Enum DeclaratieStatus As Integer
        
        ''' <summary>
        ''' EnumMember without a Value serializes the member name, not the integer. Renaming a
        ''' member therefore changes the wire value, while renumbering only affects in-process
        ''' casts.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        OntvangenDoorDorviren = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CorrectBevondenDoorDorviren = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AfgekeurdDoorDorviren = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        KlaarVoorVerzendingNaarZorgverzekeraar = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SuccesvolOntvangenDoorZorgverzekeraar = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AfgehandeldDoorZorgverzekeraar = 5
    End Enum
    
    ''' <summary>
    ''' Each member name is the literal code exchanged on the wire. The integers 0 to 14 are
    ''' sequential positions, not the numeric part of the name: VSPEDP201 is 4, not 201.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Resultaatcode", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1")>  _
    Public Enum Resultaatcode As Integer
        
        ''' <summary>
        ''' Converting with CInt gives the position, for example 0 here, so code that needs the
        ''' digits in the name must read them from the member name.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP107 = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP113 = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP114 = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP115 = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP201 = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP315 = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP316 = 6
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP323 = 7
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP324 = 8
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP326 = 9
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP341 = 10
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP344 = 11
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP346 = 12
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP356 = 13
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP361 = 14
    End Enum
    
    ''' <summary>
    ''' Shares the DeclaratieStatus namespace but is a distinct type. Two member names also appear
    ''' in DeclaratieStatus with different numbers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RetourbestandStatus", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1")>  _
    Public Enum RetourbestandStatus As Integer
        
        ''' <summary>
        ''' Onbekend takes 0, the default of an uninitialized field of this enum type. In
        ''' DeclaratieStatus, 0 is OntvangenDoorDorviren instead.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Onbekend = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        TeruggestuurdDoorZorgverzekeraar = 1
        
        ''' <summary>
        ''' CorrectBevondenDoorDorviren is 2 here but 1 in DeclaratieStatus, and
        ''' AfgekeurdDoorDorviren is 3 here but 2 there. Casting the integer 1 from DeclaratieStatus
        ''' into this enum yields TeruggestuurdDoorZorgverzekeraar, so map between the two by name.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CorrectBevondenDoorDorviren = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AfgekeurdDoorDorviren = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        GedownloadDoorZorgaanbieder = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Verwijderd = 5
    End Enum
    
End Namespace
