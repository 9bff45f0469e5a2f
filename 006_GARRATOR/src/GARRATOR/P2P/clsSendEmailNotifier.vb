' Sends one email request through the P2P service proxy and retries when channel errors occur.
' Send starts the asynchronous call with SendEmailComplete as its callback. That callback finishes
' the call and discards any server error.
Imports System.Net.Sockets
Imports System.Threading

Imports RemObjects.SDK
Imports RemObjects.SDK.Exceptions

Imports GARRATOR.Base

Namespace GARRATOR.P2P
Partial Public Class clsSendEmailNotifier


#Region "Properties"

    ''' <summary>
    ''' Counts failed starts, and Send stops retrying once it reaches 5.
    ''' </summary>
    Private i_SendAttempts As Integer

    Public Subject As String
    Public Body As String
    Public ToAddress As String

#End Region


#Region "Methods"

    Sub New(ByVal Server As Server.GARRATOR_P2PService_AsyncProxy, ByVal Subject As String, ByVal Body As String, ByVal ToAddress As String)
        i_SendAttempts = 0
        Me.Subject = Subject
        Me.Body = Body
        Me.ToAddress = ToAddress
        o_Server = Server
    End Sub

    Sub Send()
        Try
            o_Server.BeginSendEmail(Settings.Instance.Username, ToAddress, Subject, Body, AddressOf SendEmailComplete, Nothing)
        Catch SuperChannelException As SuperChannelException
            i_SendAttempts += 1
            Thread.Sleep(5000)
            ' Recursive retry: up to five attempts in all, with each failure followed by a
            ' five-second pause that blocks the caller.
            If i_SendAttempts < 5 Then Send()
        Catch exception As Exception
        End Try
    End Sub

    Sub SendEmailComplete(ByVal ar As IAsyncResult)
        Try
            o_Server.EndSendEmail(ar)
        Catch SessionNotFoundException As SessionNotFoundException
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
End Namespace
