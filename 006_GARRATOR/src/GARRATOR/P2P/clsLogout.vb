' Sends a fire-and-forget logout request through the stored login-service proxy.
Imports System.Net.Sockets

Imports RemObjects.SDK

Imports GARRATOR.Base

Namespace GARRATOR.P2P
Partial Public Class clsLogout


#Region "Properties"


#End Region


#Region "Methods"

    Sub New(ByVal Server As Server.LoginService_AsyncProxy)
        o_Server = Server
    End Sub

    Sub Logout()
        Try
            ' No callback is given, so the reply is ignored, and channel errors are swallowed.
            o_Server.BeginLogout(Nothing, Nothing)
        Catch ex As SuperChannelException
        End Try
    End Sub


#End Region


End Class
End Namespace
