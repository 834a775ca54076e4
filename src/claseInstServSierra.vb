Imports System.ServiceProcess
Public Class claseInstServSierra

    ''' <summary>
    ''' Starts the Sierra service when it is installed and stopped. A missing service or service
    ''' manager (Mono has none) is ignored, and the start goes on.
    ''' </summary>
    Sub Instalar_ServicioSierra()
        Try
            Using objServicio As New ServiceController("Sierra")
                If objServicio.Status = ServiceControllerStatus.Stopped Then objServicio.Start()
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class
