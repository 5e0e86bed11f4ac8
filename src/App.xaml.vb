''' <summary>
''' Interaction logic for App.xaml
''' </summary>
Partial Public Class Application

    ''' <summary>
    ''' Each read builds a new AssemblyInfo over the executing assembly, so nothing is cached
    ''' between calls.
    ''' </summary>
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
