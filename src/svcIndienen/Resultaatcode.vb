' Defines the result codes that the data contract serializer exchanges with the submission
' service, under the contract's XML namespace. The values 0 through 7 give only the in-process
' order; in XML each member travels by its name.
Option Strict On
Option Explicit On


Namespace svcIndienen
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Resultaatcode", [Namespace]:="urn:www-dorviren-nl:types:vsp:edp:declareren:indienen:v1")>  _
    Public Enum Resultaatcode
        
        ''' <summary>
        ''' Without an explicit Value, EnumMember writes and reads the member name, so renaming any
        ''' member changes the XML it produces and accepts.
        ''' </summary>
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
