''' <summary>
''' Gives the program's own assembly metadata, building a new AssemblyInfo on each read.
''' </summary>
Public Class Application
    ''' <summary>
    ''' 現在実行中のAssemblyInfo
    ''' </summary>
    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <System.Diagnostics.DebuggerHidden()>
        Get
            ' Names the assembly containing this code, even when another assembly calls.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly)
        End Get
    End Property
End Class
