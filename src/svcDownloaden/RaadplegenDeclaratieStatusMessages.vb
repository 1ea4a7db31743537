' Wraps the status-query request and response payloads as message contracts, so that each SOAP
' body holds one wrapper element in the given namespace around a single body member. The
' parameterless constructors let the serializer create an instance before it fills the member. The
' constructor that takes a payload is the one callers use to build a request directly.
Namespace svcDownloaden
    
    ''' <summary>
    ''' IsWrapped makes the body element RaadplegenDeclaratieStatus with a capital S. XML names are
    ''' case-sensitive, so this spelling is part of the wire format and must match what the service
    ''' expects.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RaadplegenDeclaratieStatus", WrapperNamespace:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1", IsWrapped:=true)>  _
    Public Class RaadplegenDeclaratieStatusRequest1
        
        ''' <summary>
        ''' Order 0 puts this payload first, and only, inside the wrapper element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1", Order:=0)>  _
        Public RaadplegenDeclaratiestatusRequest As RaadplegenDeclaratiestatusRequest
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' The parameter shares its name with the field, so the assignment below needs Me. to reach
        ''' the field rather than the parameter.
        ''' </summary>
        Public Sub New(ByVal RaadplegenDeclaratiestatusRequest As RaadplegenDeclaratiestatusRequest)
            MyBase.New()
            Me.RaadplegenDeclaratiestatusRequest = RaadplegenDeclaratiestatusRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' The response wrapper spells "status" in lower case, unlike the request wrapper. Changing the
    ''' casing of either one changes the element name on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RaadplegenDeclaratiestatusResponse", WrapperNamespace:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1", IsWrapped:=true)>  _
    Public Class RaadplegenDeclaratieStatusResponse1
        
        ''' <summary>
        ''' The response payload is read back from this member after a call, so renaming its
        ''' namespace or order changes how the reply is deserialized.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:www-dorviren-nl:vsp:edp:declareren:downloaden:v1", Order:=0)>  _
        Public RaadplegenDeclaratiestatusResult As RaadplegenDeclaratiestatusResponse
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal RaadplegenDeclaratiestatusResult As RaadplegenDeclaratiestatusResponse)
            MyBase.New()
            Me.RaadplegenDeclaratiestatusResult = RaadplegenDeclaratiestatusResult
        End Sub
    End Class
    
End Namespace
