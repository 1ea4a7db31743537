Namespace My

    ''' <summary>
    ''' The My extension of a WPF application (MyType Custom generates none of it): My.Application,
    ''' My.Computer and My.Windows.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Module MyWpfExtension

        Private ReadOnly m_objComputer As New Global.Microsoft.VisualBasic.Devices.Computer
        Private ReadOnly m_objWindows As New MyWindows

        Friend ReadOnly Property Application As Global.SolveNor.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.SolveNor.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return m_objComputer
            End Get
        End Property

        Friend ReadOnly Property Windows As MyWindows
            Get
                Return m_objWindows
            End Get
        End Property

        ''' <summary>
        ''' The compiler adds a property per window class of the project. Its default instance is the
        ''' window of that class that is open, or a new one.
        ''' </summary>
        <Global.Microsoft.VisualBasic.MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "")>
        Friend NotInheritable Class MyWindows

            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal Instance As T) As T
                If Instance IsNot Nothing Then Return Instance
                Dim objOpen As T = Global.System.Windows.Application.Current.Windows.OfType(Of T).FirstOrDefault
                If objOpen IsNot Nothing Then Return objOpen
                Return New T
            End Function

            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub
        End Class
    End Module

End Namespace

Partial Class Application

    ''' <summary>
    ''' Version and other assembly attributes of SolveNor.exe.
    ''' </summary>
    Friend ReadOnly Property Info As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

    ''' <summary>
    ''' The command line after the program name, for example "/[Company] (12)". Empty, never
    ''' Nothing, when the program starts without arguments.
    ''' </summary>
    Friend ReadOnly Property MijnCommand As String
        Get
            Return Command()
        End Get
    End Property

End Class
