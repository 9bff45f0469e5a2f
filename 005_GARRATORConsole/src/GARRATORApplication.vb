' Entry point that reads up to two optional arguments, sets up the shared context and runs it as
' the message loop, logging any exception instead of letting it escape.
Imports GARRATOR.Base

Partial Public Class GARRATORApplication
    <STAThread>
    Public Shared Sub Main(args As String())
        Try
            Dim deviceNumber As String = String.Empty
            Dim reloadSession As Boolean = False
            ' With no arguments or more than two, the device number stays empty and reload stays
            ' False; if the second argument isn't boolean text, CBool throws and the exception is
            ' logged.
            Select Case True
                Case args.Count() = 1
                    deviceNumber = args(0)
                Case args.Count() = 2
                    deviceNumber = args(0)
                    reloadSession = CBool(args(1))
            End Select

            ' This must run before Instance is passed to Application.Run on the next line.
            GARRATORContext.InitializeInstance(deviceNumber, reloadSession)
            Application.Run(GARRATORContext.Instance)
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
End Class
