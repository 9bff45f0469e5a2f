' Declares the delegate types of the main window, a Telerik RadForm that also implements the P2P
' server event interface. Their signatures match the data those events carry, such as messages,
' trade signals, friend requests and user status, so that methods with those shapes can be bound
' to them.
Imports GARRATOR.Base.Definitions
Imports GARRATOR.Base

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

    ''' <summary>
    ''' Like the other delegates here that take only an IAsyncResult, this one has the signature of
    ''' an asynchronous completion callback.
    ''' </summary>
    Protected Delegate Sub BroadcastFinished_Delegate(ByVal ar As IAsyncResult)
    Public Delegate Sub HideDisconnectedForm()
    Public Delegate Sub ShowDisconnectedForm()
    Public Delegate Sub NewMessage_Delegate(ByVal MessageTypeID As Long, ByVal Title As String, ByVal Message As String)
    Public Delegate Sub NewTradeSignal_Delegate(ByVal P2PSignalID As Integer, ByVal Order As P2P.Server.Ticket, ByVal Manager As GARRATOR.P2P.Server.TradeManager, ByVal SignalMode As Integer, ByVal AccountRisk As Decimal, ByVal ReceiveTradeMode As Integer)
    Public Delegate Sub FriendRequest_Delegate(ByVal Username As String, ByVal FriendEmail As String, ByVal Message As String, ByVal UserPeerID As Integer)
    Private Delegate Sub UpdateInterface_Delegate()
    Private Delegate Sub OperationFinished_Delegate(ByVal aAsyncResult As IAsyncResult)
    Private Delegate Sub RefreshInterface_Delegate()
    Private Delegate Sub RequestFinished_Delegate(ByVal aAsyncResult As IAsyncResult)
    Private Delegate Sub UserStatus_Delegate(ByVal Username As String, ByVal Status As Integer)
    Private Delegate Sub CallFinished_Delegate(ByVal aAsyncResult As IAsyncResult)
End Class
