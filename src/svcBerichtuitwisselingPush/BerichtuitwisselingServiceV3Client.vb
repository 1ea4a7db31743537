' A WCF client for a message-submission service with three operations, each offered as a
' synchronous and a Task-based call. Every operation has two overloads. The first takes a
' message-contract object and hands it straight to the channel that ClientBase builds from the
' constructor's endpoint settings. The second takes the headers and body as separate arguments,
' packs them into a new contract object and calls the first overload through the service
' interface. IndienenVolgendDeelberichtRequest1 is the contract for the follow-up part: one SOAP
' header field and one wrapped body field.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace svcBerichtuitwisselingPush
    
    ''' <summary>
    ''' IsWrapped true puts the body members inside one IndienenVolgendDeelbericht element in the v3
    ''' namespace. Fields marked as headers stay outside that wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenVolgendDeelbericht", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenVolgendDeelberichtRequest1
        
        ''' <summary>
        ''' Marked as a message header, so this value is written into the SOAP header block rather
        ''' than the body.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3")>  _
        Public VolgendDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.VolgendDeelberichtHeader
        
        ''' <summary>
        ''' This is the only body member, and Order 0 makes it the first child of the wrapper
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public Request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest
        
        ''' <summary>
        ''' Lets callers create an empty contract and fill both public fields afterwards, which the
        ''' unwrapped VolgendDeelbericht overloads below do.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns both fields in one step. The header and body are stored as given, with no check
        ''' for Nothing.
        ''' </summary>
        Public Sub New(ByVal VolgendDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.VolgendDeelberichtHeader, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest)
            MyBase.New
            Me.VolgendDeelberichtHeader = VolgendDeelberichtHeader
            Me.Request = Request
        End Sub
    End Class
    
    ''' <summary>
    ''' ClientBase creates, opens and closes the channel. Implementing the service interface as well
    ''' lets the unwrapped overloads reach the contract-based overloads through an interface cast.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class BerichtuitwisselingServiceV3Client
        Inherits System.ServiceModel.ClientBase(Of SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3)
        Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3
        
        ''' <summary>
        ''' No endpoint is named, so ClientBase takes the endpoint for this contract from the
        ''' application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Uses the endpoint element with this name from configuration, including its binding and
        ''' address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviours of the named configuration endpoint but sends to the
        ''' given address instead.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because the binding and address are both supplied in
        ''' code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Passes the message contract unchanged to the channel proxy. EditorBrowsable Advanced
        ''' hides this overload from default IntelliSense lists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenBericht(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1) As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtResponse1 Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenBericht
            Return MyBase.Channel.IndienenBericht(request)
        End Function
        
        ''' <summary>
        ''' Puts the four headers and the body into a new IndienenBerichtRequest1.
        ''' VerwerkingscontextHeader is an array of key-value pairs that travels as one header. Only
        ''' the body result is returned, so any response headers are not passed back to the caller.
        ''' </summary>
        Public Function IndienenBericht(ByVal RouteringHeader As SolveNor.svcBerichtuitwisselingPush.RouteringHeader, ByVal ReferentieHeader As SolveNor.svcBerichtuitwisselingPush.ReferentieHeader, ByVal ConversatieHeader As SolveNor.svcBerichtuitwisselingPush.ConversatieHeader, ByVal VerwerkingscontextHeader() As SolveNor.svcBerichtuitwisselingPush.SleutelWaardePaar, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest) As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtResponse
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1()
            inValue.RouteringHeader = RouteringHeader
            inValue.ReferentieHeader = ReferentieHeader
            inValue.ConversatieHeader = ConversatieHeader
            inValue.VerwerkingscontextHeader = VerwerkingscontextHeader
            inValue.Request = Request
            ' The cast makes the call go through the interface member, which is the contract
            ' overload above, so both overloads share one channel call.
            Dim retVal As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtResponse1 = CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenBericht(inValue)
            ' Reads the result out of the response wrapper. A fault from the service is raised
            ' before this line is reached.
            Return retVal.IndienenBerichtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenBerichtAsync(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenBerichtResponse1) Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenBerichtAsync
            ' Returns the channel's task without awaiting it, so transport errors and service
            ' faults appear when the caller awaits the task.
            Return MyBase.Channel.IndienenBerichtAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous form, this returns a task of the wrapper type
        ''' IndienenBerichtResponse1, so the caller reads IndienenBerichtResult after awaiting.
        ''' </summary>
        Public Function IndienenBerichtAsync(ByVal RouteringHeader As SolveNor.svcBerichtuitwisselingPush.RouteringHeader, ByVal ReferentieHeader As SolveNor.svcBerichtuitwisselingPush.ReferentieHeader, ByVal ConversatieHeader As SolveNor.svcBerichtuitwisselingPush.ConversatieHeader, ByVal VerwerkingscontextHeader() As SolveNor.svcBerichtuitwisselingPush.SleutelWaardePaar, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenBerichtResponse1)
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenBerichtRequest1()
            inValue.RouteringHeader = RouteringHeader
            inValue.ReferentieHeader = ReferentieHeader
            inValue.ConversatieHeader = ConversatieHeader
            inValue.VerwerkingscontextHeader = VerwerkingscontextHeader
            inValue.Request = Request
            Return CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenBerichtAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenEersteDeelbericht(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1) As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtResponse1 Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenEersteDeelbericht
            ' Same pass-through as IndienenBericht, using the contract for the first part.
            Return MyBase.Channel.IndienenEersteDeelbericht(request)
        End Function
        
        ''' <summary>
        ''' Packs the same four headers as IndienenBericht plus EersteDeelberichtHeader, then
        ''' returns only IndienenEersteDeelberichtResult from the response.
        ''' </summary>
        Public Function IndienenEersteDeelbericht(ByVal RouteringHeader As SolveNor.svcBerichtuitwisselingPush.RouteringHeader, ByVal ReferentieHeader As SolveNor.svcBerichtuitwisselingPush.ReferentieHeader, ByVal ConversatieHeader As SolveNor.svcBerichtuitwisselingPush.ConversatieHeader, ByVal VerwerkingscontextHeader() As SolveNor.svcBerichtuitwisselingPush.SleutelWaardePaar, ByVal EersteDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.EersteDeelberichtHeader, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest) As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtResponse
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1()
            inValue.RouteringHeader = RouteringHeader
            inValue.ReferentieHeader = ReferentieHeader
            inValue.ConversatieHeader = ConversatieHeader
            inValue.VerwerkingscontextHeader = VerwerkingscontextHeader
            inValue.EersteDeelberichtHeader = EersteDeelberichtHeader
            inValue.Request = Request
            Dim retVal As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtResponse1 = CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenEersteDeelbericht(inValue)
            Return retVal.IndienenEersteDeelberichtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenEersteDeelberichtAsync(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtResponse1) Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenEersteDeelberichtAsync
            ' Hands the contract straight to the channel and returns its task unawaited.
            Return MyBase.Channel.IndienenEersteDeelberichtAsync(request)
        End Function
        
        ''' <summary>
        ''' Packs the same five headers and body as the synchronous form, but returns the
        ''' wrapper-typed task rather than the inner result.
        ''' </summary>
        Public Function IndienenEersteDeelberichtAsync(ByVal RouteringHeader As SolveNor.svcBerichtuitwisselingPush.RouteringHeader, ByVal ReferentieHeader As SolveNor.svcBerichtuitwisselingPush.ReferentieHeader, ByVal ConversatieHeader As SolveNor.svcBerichtuitwisselingPush.ConversatieHeader, ByVal VerwerkingscontextHeader() As SolveNor.svcBerichtuitwisselingPush.SleutelWaardePaar, ByVal EersteDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.EersteDeelberichtHeader, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtResponse1)
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenEersteDeelberichtRequest1()
            inValue.RouteringHeader = RouteringHeader
            inValue.ReferentieHeader = ReferentieHeader
            inValue.ConversatieHeader = ConversatieHeader
            inValue.VerwerkingscontextHeader = VerwerkingscontextHeader
            inValue.EersteDeelberichtHeader = EersteDeelberichtHeader
            inValue.Request = Request
            Return CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenEersteDeelberichtAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenVolgendDeelbericht(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1) As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtResponse1 Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenVolgendDeelbericht
            ' Pass-through to the channel, using the follow-up-part contract defined at the top of
            ' this file.
            Return MyBase.Channel.IndienenVolgendDeelbericht(request)
        End Function
        
        ''' <summary>
        ''' Takes only VolgendDeelberichtHeader and the body. The routing, reference, conversation
        ''' and processing-context headers are not part of this contract.
        ''' </summary>
        Public Function IndienenVolgendDeelbericht(ByVal VolgendDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.VolgendDeelberichtHeader, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest) As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtResponse
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1()
            inValue.VolgendDeelberichtHeader = VolgendDeelberichtHeader
            inValue.Request = Request
            Dim retVal As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtResponse1 = CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenVolgendDeelbericht(inValue)
            Return retVal.IndienenVolgendDeelberichtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IndienenVolgendDeelberichtAsync(ByVal request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtResponse1) Implements SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3.IndienenVolgendDeelberichtAsync
            ' Returns the channel's task directly, so faults surface when it is awaited.
            Return MyBase.Channel.IndienenVolgendDeelberichtAsync(request)
        End Function
        
        ''' <summary>
        ''' Builds the two-field contract and returns a task of IndienenVolgendDeelberichtResponse1.
        ''' The caller unwraps IndienenVolgendDeelberichtResult.
        ''' </summary>
        Public Function IndienenVolgendDeelberichtAsync(ByVal VolgendDeelberichtHeader As SolveNor.svcBerichtuitwisselingPush.VolgendDeelberichtHeader, ByVal Request As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest) As System.Threading.Tasks.Task(Of SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtResponse1)
            Dim inValue As SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1 = New SolveNor.svcBerichtuitwisselingPush.IndienenVolgendDeelberichtRequest1()
            inValue.VolgendDeelberichtHeader = VolgendDeelberichtHeader
            inValue.Request = Request
            Return CType(Me,SolveNor.svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3).IndienenVolgendDeelberichtAsync(inValue)
        End Function
    End Class
End Namespace
