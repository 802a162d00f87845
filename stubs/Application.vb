' Stand-in for the framework's MicroFour.StrataFrame.Application namespace: the start of the
' program and the handling of exceptions on the window thread.
Imports System.Threading

Namespace Application

    Public NotInheritable Class StrataFrameApplication

        Public Shared Event InitializingApplication(ByVal e As InitializingApplicationEventArgs)
        Public Shared Event SetDataSources()
        Public Shared Event ShowGateway(ByVal e As ShowGatewayEventArgs)
        Public Shared Event ShowLoginAndInitializeForm(ByVal e As ShowLoginAndInitFormEventArgs)
        Public Shared Event UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)

        ''' <summary>Raises the start-up events in order, then runs the first form as the main window.</summary>
        Public Shared Sub RunApplication()
            Dim init As New InitializingApplicationEventArgs()
            RaiseEvent InitializingApplication(init)
            RaiseEvent SetDataSources()
            Dim gateway As New ShowGatewayEventArgs()
            RaiseEvent ShowGateway(gateway)
            If Not gateway.ShowGatewayAfterMainFormClose Then
                RaiseEvent ShowLoginAndInitializeForm(New ShowLoginAndInitFormEventArgs())
            End If
            AddHandler Global.System.Windows.Forms.Application.ThreadException, AddressOf OnThreadException
            Global.System.Windows.Forms.Application.Run(CType(Activator.CreateInstance(init.Forms(0)), Form))
        End Sub

        Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
            RaiseEvent UnhandledExceptionFound(New UnhandledExceptionFoundEventArgs(e.Exception))
            MessageBox.Show(e.Exception.Message, "Unhandled Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

    End Class

    Public Class InitializingApplicationEventArgs
        Public ReadOnly Property Forms As New List(Of Type)
    End Class

    Public Class ShowGatewayEventArgs
        Public Property ShowGatewayAfterMainFormClose As Boolean = True
    End Class

    Public Class ShowLoginAndInitFormEventArgs
    End Class

    Public Class UnhandledExceptionFoundEventArgs
        Public ReadOnly Property Exception As Exception

        Public Sub New(ByVal ex As Exception)
            Exception = ex
        End Sub
    End Class

End Namespace
