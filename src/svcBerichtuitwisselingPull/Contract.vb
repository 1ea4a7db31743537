Option Strict Off
Option Explicit On

Namespace svcBerichtuitwisselingPull

    ''' <summary>
    ''' Contract of the pull service (v2): list the messages waiting, then confirm each one received.
    ''' ConfigurationName must match the contract of the client endpoint
    ''' BerichtuitwisselingPullServiceV2Soap12 in the application config.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2", ConfigurationName:="svcBerichtuitwisselingPull.BerichtuitwisselingPullService")>  _
    Public Interface BerichtuitwisselingPullService

        ''' <summary>
        ''' Each operation has a synchronous method and a Task-returning twin that carry identical
        ''' Action and ReplyAction strings, so WCF treats them as one operation on the wire and the
        ''' client may call either. Changing an action string on one of them means changing it on
        ''' its twin too.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/OphalenLijstBerichten", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/OphalenLijstBerichten/reply")>  _
        Function OphalenLijstBerichten(ByVal Request As OphalenLijstBerichtenRequest) As OphalenLijstBerichtenResponse

        ''' <summary>
        ''' Returns a Task that completes with the same OphalenLijstBerichtenResponse the
        ''' synchronous call returns, without blocking the calling thread while the reply is
        ''' awaited.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/OphalenLijstBerichten", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/OphalenLijstBerichten/reply")>  _
        Function OphalenLijstBerichtenAsync(ByVal Request As OphalenLijstBerichtenRequest) As System.Threading.Tasks.Task(Of OphalenLijstBerichtenResponse)

        ''' <summary>
        ''' Its Action differs from the listing operation's, and that string is how the service
        ''' tells the two requests apart. The reply action again adds the suffix /reply to the
        ''' request action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/BevestigOntvangstBericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/BevestigOntvangstBericht/reply")>  _
        Function BevestigOntvangstBericht(ByVal Request As BevestigOntvangstBerichtRequest) As BevestigOntvangstBerichtResponse

        ''' <summary>
        ''' Task-based twin of BevestigOntvangstBericht, sharing its action strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/BevestigOntvangstBericht", ReplyAction:="http://schemas.dorviren.nl/berichtuitwisseling/pull/v2/BevestigOntvangstBericht/reply")>  _
        Function BevestigOntvangstBerichtAsync(ByVal Request As BevestigOntvangstBerichtRequest) As System.Threading.Tasks.Task(Of BevestigOntvangstBerichtResponse)

    End Interface

End Namespace
