Option Strict On
Option Explicit On

Namespace svcIndienen

    ''' <summary>
    ''' Contract of the submit service. ConfigurationName names it for a client endpoint in the
    ''' application config.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="urn:www-dorviren-nl:vsp:edp:declareren:indienen:v1", ConfigurationName:="svcIndienen.VspEdpIncomingZvlIndienen")>  _
    Public Interface VspEdpIncomingZvlIndienen

        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:indienen:v1/VspEdpIncomingZvlIndienen/Indienen", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:indienen:v1/VspEdpIncomingZvlIndienen/IndienenResponse")>  _
        Function Indienen(ByVal IndienenRequest As IndienenRequest) As IndienenResponse

    End Interface

    ''' <summary>
    ''' The code of VspEdpFaultContract. It is the fault contract's own enum, in the fault contract
    ''' namespace, with the codes of this service; each travels as its member name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Resultaatcode", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:faultcontract")>  _
    Public Enum Resultaatcode1

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP102 = 0

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP303 = 1

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP304 = 2

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP332 = 3

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP333 = 4

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP350 = 5

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP360 = 6

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP365 = 7
    End Enum

End Namespace
