Option Strict Off
Option Explicit On

Namespace svcDownloaden

    ''' <summary>
    ''' Contract of the download service for return information. ConfigurationName must match the
    ''' contract of the client endpoint VspEdpIncomingZvlDownloaden12 in the application config.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1", ConfigurationName:="svcDownloaden.VspEdpIncomingZvlDownloaden")>  _
    Public Interface VspEdpIncomingZvlDownloaden

        ''' <summary>
        ''' The service has four operations, each as a synchronous method and a Task-returning twin
        ''' with the same Action and ReplyAction. Here the reply action is the request action with
        ''' Response appended to the operation name, unlike the /reply suffix of the pull contract.
        ''' Each request travels in a parameter named after its message type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/OpvragenTeVerwerkenRetourInformatie", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/OpvragenTeVerwerkenRetourInformatieResponse")>  _
        Function OpvragenTeVerwerkenRetourInformatie(ByVal OpvragenTeVerwerkenRetourInformatieRequest As OpvragenTeVerwerkenRetourInformatieRequest) As OpvragenTeVerwerkenRetourInformatieResponse

        ''' <summary>
        ''' Awaitable form of OpvragenTeVerwerkenRetourInformatie. The Task completes with the same
        ''' response message the synchronous call returns, so callers on the window's thread can
        ''' await it instead of blocking.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/OpvragenTeVerwerkenRetourInformatie", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/OpvragenTeVerwerkenRetourInformatieResponse")>  _
        Function OpvragenTeVerwerkenRetourInformatieAsync(ByVal OpvragenTeVerwerkenRetourInformatieRequest As OpvragenTeVerwerkenRetourInformatieRequest) As System.Threading.Tasks.Task(Of OpvragenTeVerwerkenRetourInformatieResponse)

        ''' <summary>
        ''' RaadplegenDeclaratiestatus has its own request and response types. Its Action must stay
        ''' distinct from the other three operations, because the service routes incoming requests
        ''' by that string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/RaadplegenDeclaratiestatus", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/RaadplegenDeclaratiestatusResponse")>  _
        Function RaadplegenDeclaratiestatus(ByVal RaadplegenDeclaratiestatusRequest As RaadplegenDeclaratiestatusRequest) As RaadplegenDeclaratiestatusResponse

        ''' <summary>
        ''' Task-based twin of RaadplegenDeclaratiestatus. It must keep the same action strings as
        ''' the synchronous form above.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/RaadplegenDeclaratiestatus", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/RaadplegenDeclaratiestatusResponse")>  _
        Function RaadplegenDeclaratiestatusAsync(ByVal RaadplegenDeclaratiestatusRequest As RaadplegenDeclaratiestatusRequest) As System.Threading.Tasks.Task(Of RaadplegenDeclaratiestatusResponse)

        ''' <summary>
        ''' Download and DownloadPdf are separate operations with separate request and reply types,
        ''' so a caller picks the one whose response it needs and builds the matching request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/Download", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadResponse")>  _
        Function Download(ByVal DownloadRequest As DownloadRequest) As DownloadResponse

        ''' <summary>
        ''' Awaitable form of Download, sharing its actions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/Download", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadResponse")>  _
        Function DownloadAsync(ByVal DownloadRequest As DownloadRequest) As System.Threading.Tasks.Task(Of DownloadResponse)

        ''' <summary>
        ''' The actions of Download and DownloadPdf differ only in the final operation name, and
        ''' that difference routes a request to one or the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadPdf", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadPdfResponse")>  _
        Function DownloadPdf(ByVal DownloadPdfRequest As DownloadPdfRequest) As DownloadPdfResponse

        ''' <summary>
        ''' Awaitable form of DownloadPdf.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadPdf", ReplyAction:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1/VspEdpIncomingZvlDownloaden/DownloadPdfResponse")>  _
        Function DownloadPdfAsync(ByVal DownloadPdfRequest As DownloadPdfRequest) As System.Threading.Tasks.Task(Of DownloadPdfResponse)

    End Interface

    ''' <summary>
    ''' The return files of one claim, serialized as one EIRetourbestandDetail element per file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfEIRetourbestanden", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1", ItemName:="EIRetourbestandDetail"),  _
     System.SerializableAttribute()>  _
    Public Class ArrayOfEIRetourbestanden
        Inherits System.Collections.Generic.List(Of EIRetourbestandDetail)

    End Class

    ''' <summary>
    ''' The PDF files of one claim, serialized as one PdfRetourbestandDetail element per file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfPdfRetourbestanden", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1", ItemName:="PdfRetourbestandDetail"),  _
     System.SerializableAttribute()>  _
    Public Class ArrayOfPdfRetourbestanden
        Inherits System.Collections.Generic.List(Of PdfRetourbestandDetail)

    End Class

    ''' <summary>
    ''' The EI standards to search for, serialized as one EIStandaardZoekCriteria element each.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfEIStandaardZoekCriteria", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:downloaden:v1", ItemName:="EIStandaardZoekCriteria"),  _
     System.SerializableAttribute()>  _
    Public Class ArrayOfEIStandaardZoekCriteria
        Inherits System.Collections.Generic.List(Of EIStandaardZoekCriteria)

    End Class

    ''' <summary>
    ''' The code of VspEdpFaultContract. It is the fault contract's own enum, in the fault contract
    ''' namespace, with the codes of this service; each travels as its member name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Resultaatcode", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:faultcontract")>  _
    Public Enum Resultaatcode1 As Integer

        ''' <summary>
        ''' The integers 0 to 14 only number the members in order and are not the digits in the
        ''' names. VSPEDP107 is 0, not 107, so casting a code number read elsewhere to this enum
        ''' gives the wrong member or none.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP107 = 0

        ''' <summary>
        ''' Reordering or inserting members shifts the integers of every member after them. That
        ''' changes CInt results and any stored numeric values, but not the serialized names.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP113 = 1

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP114 = 2

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP115 = 3

        ''' <summary>
        ''' The name digits need not be consecutive. After VSPEDP115 at 3 comes VSPEDP201 at 4, and
        ''' the values stay consecutive regardless.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP201 = 4

        ''' <summary>
        ''' VSPEDP315 at 5 begins the run of 3xx names that fills the rest of the enum, values 5
        ''' through 14.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP315 = 5

        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP316 = 6

        ''' <summary>
        ''' A new code is added as a new member with EnumMember. Its place in the list does not
        ''' matter for the XML, because values are matched by name.
        ''' </summary>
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

        ''' <summary>
        ''' VSPEDP361 is the last of the fifteen members. A fault carrying any code outside these
        ''' fifteen cannot be read into this enum by the DataContractSerializer.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VSPEDP361 = 14
    End Enum

End Namespace
