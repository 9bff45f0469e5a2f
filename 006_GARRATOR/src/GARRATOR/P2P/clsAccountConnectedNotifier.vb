' Tells a server proxy asynchronously that a broker account has connected, then reports the
' server's authorization answer through the AuthorizationComplete event. The constructor stores
' the broker, account, demo flag and proxy, and checks the license. AccountConnected starts the
' call and passes AccountConnected_Finished as its callback, which ends the call and raises the
' event with the result's flags, ticket number and URL list.
Imports GARRATOR.P2P

Namespace GARRATOR.P2P
<System.ComponentModel.LicenseProvider(GetType(GARRATOR_P2PLicenseProvider))> Partial Public Class clsAccountConnectedNotifier
    Private mAccountNumber As String
    Private mBrokerName As String
    Private mIsDemo As Boolean
    Public Event AuthorizationComplete(ByVal IsAuthorized As Boolean, ByVal AllowAutoTrading As Boolean, ByVal AllowGARRATOREducation As Boolean, ByVal AllowGARRATORFriends As Boolean, ByVal AllowGARRATORShop As Boolean, ByVal LastTicketNumber As Integer, ByVal URLList As GARRATOR.P2P.Server.BrokerWebURL())

    Public Sub New(ByVal Server As GARRATOR.P2P.Server.GARRATOR_P2PService_AsyncProxy, ByVal AccountNumber As String, ByVal IsDemo As Boolean, ByVal BrokerName As String)
        MyBase.New()
        mBrokerName = BrokerName
        mAccountNumber = AccountNumber
        ' A failed license check throws here, before the proxy is stored, so no instance is
        ' created.
        System.ComponentModel.LicenseManager.Validate(GetType(clsAccountConnectedNotifier))
        mServer = Server
        mIsDemo = IsDemo
    End Sub
    Public Sub AccountConnected()
        Try
            ' No state object is passed. Socket and super-channel failures are swallowed, so in
            ' those cases no event is ever raised.
            mServer.BeginAccountConnected(mBrokerName, mAccountNumber, mIsDemo, AddressOf AccountConnected_Finished, Nothing)
        Catch ex1 As Net.Sockets.SocketException

        Catch ex2 As RemObjects.SDK.SuperChannelException

        End Try
    End Sub
    Public Sub AccountConnected_Finished(ByVal aAsyncResult As IAsyncResult)
        Try


            Dim Result As Server.AccountConnectedResult

                Result = mServer.EndAccountConnected(aAsyncResult)
                ' When the result is null, a resource message is shown and the event is not
                ' raised.
                If Result Is Nothing Then
                    MsgBox(My.Resources.ResourceManager.GetString("String"))
                    Exit Sub
                End If
                RaiseEvent AuthorizationComplete(Result.IsAuthorised, Result.AllowAutoTrading, Result.AllowGARRATOREducation, Result.AllowGARRATORFriends, Result.AllowGARRATORShop, Result.LastTicketNumber, Result.URLList)
        Catch ex As RemObjects.SDK.Exceptions.SessionNotFoundException

        End Try
    End Sub
End Class
End Namespace
