' Holds a signal ID together with account, broker, ticket and open price, and sends them to the
' P2P service as a follow notice for the current user.
Imports System.Net.Sockets

Imports RemObjects.SDK

Imports GARRATOR.Base

Namespace GARRATOR.P2P
Partial Public Class clsSignalFollow


#Region "Properties"

    Public P2PSignalID As Integer
    Public Account As Integer
    Public BrokerName As String
    Public Ticket As Integer
    Public OpenPrice As Double

#End Region


#Region "Methods"

    Sub New(ByVal Server As Server.GARRATOR_P2PService_AsyncProxy, ByVal P2PSignalID As Integer, ByVal Account As Integer, ByVal BrokerName As String, ByVal Ticket As Integer, ByVal OpenPrice As Double)
        Me.P2PSignalID = P2PSignalID
        o_Server = Server
        Me.Account = Account
        Me.BrokerName = BrokerName
        Me.Ticket = Ticket
        Me.OpenPrice = OpenPrice
    End Sub

    Sub FollowSignal()
        ' No callback is given. Unlike the other senders, any exception from starting the call
        ' reaches the caller. OpenPrice is converted to Decimal for the request.
        o_Server.BeginSignalFollow(Settings.Instance.Username, P2PSignalID, Ticket, CDec(OpenPrice), BrokerName, Account, Nothing, Nothing)
    End Sub

#End Region


End Class
End Namespace
