Option Strict On
Option Explicit On

Namespace svcIsAlive

    ''' <summary>
    ''' Contract of the service that tells whether the exchange is up. ConfigurationName names it
    ''' for a client endpoint in the application config.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="urn:www-dorviren-nl:isalive:v1", ConfigurationName:="svcIsAlive.IsAlive")>  _
    Public Interface IsAlive

        <System.ServiceModel.OperationContractAttribute(Action:="urn:www-dorviren-nl:isalive:v1/IsAlive/IsAlive", ReplyAction:="urn:www-dorviren-nl:isalive:v1/IsAlive/IsAliveResponse")>  _
        Function IsAlive(ByVal IsAliveRequest As IsAliveRequest) As IsAliveResponse

    End Interface

End Namespace
