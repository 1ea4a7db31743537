Option Strict Off
Option Explicit On

Namespace svcBerichtuitwisselingPush

    ''' <summary>
    ''' Reply contract for IndienenVolgendDeelbericht. The result is read from inside the
    ''' IndienenVolgendDeelberichtResponse wrapper element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IndienenVolgendDeelberichtResponse", WrapperNamespace:="http://schemas.dorviren.nl/berichtuitwisseling/v3", IsWrapped:=true)>  _
    Public Class IndienenVolgendDeelberichtResponse1

        ''' <summary>
        ''' Order 0 makes this the first element inside the wrapper. It is matched by this name and
        ''' namespace, so a result element in another namespace leaves the field Nothing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://schemas.dorviren.nl/berichtuitwisseling/v3", Order:=0)>  _
        Public IndienenVolgendDeelberichtResult As IndienenVolgendDeelberichtResponse

        ''' <summary>
        ''' Leaves the result Nothing until the field is set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Wraps a result that is already built in this reply contract.
        ''' </summary>
        Public Sub New(ByVal IndienenVolgendDeelberichtResult As IndienenVolgendDeelberichtResponse)
            MyBase.New
            Me.IndienenVolgendDeelberichtResult = IndienenVolgendDeelberichtResult
        End Sub
    End Class
End Namespace
