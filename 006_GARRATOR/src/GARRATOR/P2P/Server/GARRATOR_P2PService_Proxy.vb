' Turns calls on the P2P service interface into RemObjects SDK request messages and sends them
' over the proxy's client channel. Every method follows the same sequence: get a message from the
' base Proxy, initialize it as a request for a named operation, write each argument under its
' parameter name, finalize, dispatch, and then clear the message. Functions read one value named
' after the operation with "Result" appended before clearing, while Subs read nothing. The
' operation names, parameter names and wire types together form the contract with the server, so
' changing any of them changes what the server receives.
Imports System.ComponentModel

Imports RemObjects.SDK
Imports RemObjects.SDK.Types

Imports GARRATOR.Base

Namespace GARRATOR.P2P.Server
    ''' <summary>
    ''' The .NET component model uses this attribute to choose the license provider that
    ''' LicenseManager consults when this proxy type is validated. The provider class comes from the
    ''' RemObjects code generation assembly.
    ''' </summary>
    <System.ComponentModel.LicenseProviderAttribute(GetType(RemObjects.SDK.CodeGen3.ROProxyLicenseProvider))> _
    Public Class GARRATOR_P2PService_Proxy
        Inherits Proxy
        Implements IMYFX_P2PService

        ''' <summary>
        ''' Supplies the interface name to the base Proxy. The requests below do not use this
        ''' literal directly; they take the name from __GetActiveInterfaceName.
        ''' </summary>
        Protected Overrides Function [__GetInterfaceName]() As String
            Return "IMYFX_P2PService"
        End Function

        ''' <summary>
        ''' Sends a new trade signal and returns the server's Boolean answer as read. Order and
        ''' Manager are complex objects, while the user, account, broker and notes travel as plain
        ''' scalars alongside them.
        ''' </summary>
        Public Overridable Function SendTradeSignal(ByVal FromUserName As String, ByVal Order As Ticket, ByVal Manager As TradeManager, ByVal AccountNumber As Integer, ByVal Broker As String, ByVal Notes As String) As Boolean Implements IMYFX_P2PService.SendTradeSignal
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            ' Every request is addressed to library "GARRATOR_P2PLibrary", the active interface
            ' name and the method name. The method name must match the server's operation.
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "SendTradeSignal")
            ' Strings are written as ANSI strings, so the server operation must declare these
            ' parameters with the matching ANSI string type.
            loMessage.WriteAnsiString("FromUserName", FromUserName)
            ' The Ticket type passed here selects how Order is serialized, so it has to agree with
            ' the type the server expects for this parameter.
            loMessage.Write("Order", Order, GetType(Ticket), RemObjects.SDK.StreamingFormat.Default)
            loMessage.Write("Manager", Manager, GetType(TradeManager), RemObjects.SDK.StreamingFormat.Default)
            loMessage.WriteInt32("AccountNumber", AccountNumber)
            loMessage.WriteAnsiString("Broker", Broker)
            loMessage.WriteAnsiString("Notes", Notes)
            ' Finalizing has to come after the last Write and before Dispatch.
            loMessage.FinalizeMessage()

            ' Dispatch sends the request through the client channel, and the response value is
            ' then read from the proxy's __Message.
            Me.__ClientChannel.Dispatch(loMessage)
            ' The result name is the operation name with "Result" appended. It must match the name
            ' under which the server writes the value.
            Dim lResult As Boolean = Me.__Message.ReadBoolean("SendTradeSignalResult")
            ' Clear runs only after the result has been read, so the response is consumed before
            ' the message is reset.
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Reports that a signal was followed. No result is read, so the caller gets no value back.
        ''' </summary>
        Public Overridable Sub SignalFollow(ByVal Username As String, ByVal P2PSignalID As Integer, ByVal Ticket As Integer, ByVal OpenPrice As Decimal, ByVal BrokerName As String, ByVal AccountNumber As Integer) Implements IMYFX_P2PService.SignalFollow
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "SignalFollow")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteInt32("P2PSignalID", P2PSignalID)
            loMessage.WriteInt32("Ticket", Ticket)
            ' OpenPrice goes out as a Decimal, while the modification and close prices further
            ' down go out as Double. Switching this one to Double would change the request's wire
            ' type for the parameter.
            loMessage.WriteDecimal("OpenPrice", OpenPrice)
            loMessage.WriteAnsiString("BrokerName", BrokerName)
            loMessage.WriteInt32("AccountNumber", AccountNumber)
            loMessage.FinalizeMessage()

            ' Uses the same dispatch-then-clear order as the functions, without the result read.
            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Answers a friend request. Result is passed through as a raw Integer, and this proxy
        ''' gives it no meaning of its own.
        ''' </summary>
        Public Overridable Sub AcceptFriend(ByVal UserPeerID As Integer, ByVal Username As String, ByVal Result As Integer) Implements IMYFX_P2PService.AcceptFriend
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "AcceptFriend")
            loMessage.WriteInt32("UserPeerID", UserPeerID)
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteInt32("Result", Result)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Asks for a peer link by email address and returns the server's Integer reply unchanged.
        ''' </summary>
        Public Overridable Function RequestPeer(ByVal Username As String, ByVal PeerEmailAddress As String) As Integer Implements IMYFX_P2PService.RequestPeer
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "RequestPeer")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("PeerEmailAddress", PeerEmailAddress)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As Integer = Me.__Message.ReadInt32("RequestPeerResult")
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' GetOnlinePeers, GetOfflinePeers and GetPendingPeers share one shape: a username goes in
        ''' and a PeerUser array comes out. They differ only in their operation and result names.
        ''' </summary>
        Public Overridable Function GetOnlinePeers(ByVal Username As String) As PeerUser() Implements IMYFX_P2PService.GetOnlinePeers
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "GetOnlinePeers")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            ' The untyped Read result is cast to PeerUser(). A response value of any other type
            ' raises an InvalidCastException here, before Clear runs.
            Dim lResult As PeerUser() = CType(Me.__Message.Read("GetOnlinePeersResult", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Default), PeerUser())
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Only the operation name and the result name differ from GetOnlinePeers.
        ''' </summary>
        Public Overridable Function GetOfflinePeers(ByVal Username As String) As PeerUser() Implements IMYFX_P2PService.GetOfflinePeers
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "GetOfflinePeers")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As PeerUser() = CType(Me.__Message.Read("GetOfflinePeersResult", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Default), PeerUser())
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Sends new stop-loss and take-profit levels for one ticket on one account, both as
        ''' Double. The Boolean result is returned exactly as read.
        ''' </summary>
        Public Overridable Function TradeModificationSignal(ByVal Username As String, ByVal AccountNumber As Integer, ByVal TicketNumber As Integer, ByVal StopLoss As Double, ByVal TakeProfit As Double) As Boolean Implements IMYFX_P2PService.TradeModificationSignal
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "TradeModificationSignal")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteInt32("AccountNumber", AccountNumber)
            loMessage.WriteInt32("TicketNumber", TicketNumber)
            loMessage.WriteDouble("StopLoss", StopLoss)
            loMessage.WriteDouble("TakeProfit", TakeProfit)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As Boolean = Me.__Message.ReadBoolean("TradeModificationSignalResult")
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Signals a closed trade. ClosePrice is a Double, and Message is free text sent as an ANSI
        ''' string.
        ''' </summary>
        Public Overridable Function CloseTradeSignal(ByVal Username As String, ByVal AccountNumber As Integer, ByVal Ticket As Integer, ByVal ClosePrice As Double, ByVal Message As String) As Boolean Implements IMYFX_P2PService.CloseTradeSignal
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "CloseTradeSignal")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteInt32("AccountNumber", AccountNumber)
            loMessage.WriteInt32("Ticket", Ticket)
            loMessage.WriteDouble("ClosePrice", ClosePrice)
            loMessage.WriteAnsiString("Message", Message)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As Boolean = Me.__Message.ReadBoolean("CloseTradeSignalResult")
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Identifies the friend by email address, not by the numeric peer ID that AcceptFriend
        ''' takes.
        ''' </summary>
        Public Overridable Sub RemoveFriend(ByVal Username As String, ByVal FriendEmail As String) Implements IMYFX_P2PService.RemoveFriend
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "RemoveFriend")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("FriendEmail", FriendEmail)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Pending peers follow the same username-to-array pattern as the online and offline lists.
        ''' </summary>
        Public Overridable Function GetPendingPeers(ByVal Username As String) As PeerUser() Implements IMYFX_P2PService.GetPendingPeers
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "GetPendingPeers")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As PeerUser() = CType(Me.__Message.Read("GetPendingPeersResult", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Default), PeerUser())
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Message and ToUsername are both Strings. Swapping them at a call site still compiles, so
        ''' positional callers must keep the text before the recipient.
        ''' </summary>
        Public Overridable Sub SendMessage(ByVal Username As String, ByVal Message As String, ByVal ToUsername As String) Implements IMYFX_P2PService.SendMessage
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "SendMessage")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("Message", Message)
            loMessage.WriteAnsiString("ToUsername", ToUsername)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Only the sender and the text are sent, and no recipient list goes with the request.
        ''' </summary>
        Public Overridable Sub SendBroadcast(ByVal Username As String, ByVal Message As String) Implements IMYFX_P2PService.SendBroadcast
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "SendBroadcast")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("Message", Message)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' All four parameters are Strings. Mixing up ToAddress, Subject and Body at a call site
        ''' compiles silently, so keep the order.
        ''' </summary>
        Public Overridable Sub SendEmail(ByVal Username As String, ByVal ToAddress As String, ByVal Subject As String, ByVal Body As String) Implements IMYFX_P2PService.SendEmail
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "SendEmail")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("ToAddress", ToAddress)
            loMessage.WriteAnsiString("Subject", Subject)
            loMessage.WriteAnsiString("Body", Body)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Requests an ActivationReceipt for a hardware ID and user, with IsLicenseUpgrade sent as
        ''' a Boolean flag. The returned receipt is deserialized and then cast.
        ''' </summary>
        Public Overridable Function GenerateLicense(ByVal HardwareID As String, ByVal Username As String, ByVal IsLicenseUpgrade As Boolean) As ActivationReceipt Implements IMYFX_P2PService.GenerateLicense
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "GenerateLicense")
            loMessage.WriteAnsiString("HardwareID", HardwareID)
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteBoolean("IsLicenseUpgrade", IsLicenseUpgrade)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            ' The cast works as in the peer lists: a value of another type raises an
            ' InvalidCastException before Clear runs.
            Dim lResult As ActivationReceipt = CType(Me.__Message.Read("GenerateLicenseResult", GetType(ActivationReceipt), RemObjects.SDK.StreamingFormat.Default), ActivationReceipt)
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Although the name reads like a query, this is a Sub. The request is dispatched but no
        ''' result is read, so the caller receives no answer value from this call.
        ''' </summary>
        Public Overridable Sub IsUpdateAvailable(ByVal Username As String, ByVal Version As String) Implements IMYFX_P2PService.IsUpdateAvailable
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "IsUpdateAvailable")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("Version", Version)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Sends only the username and reads nothing back.
        ''' </summary>
        Public Overridable Sub Touch(ByVal Username As String) Implements IMYFX_P2PService.Touch
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "Touch")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' AccountNumber is a String in this operation, unlike the Integer account numbers used
        ''' elsewhere. Callers must convert it before calling, and the server must declare it as a
        ''' string.
        ''' </summary>
        Public Overridable Function AccountConnected(ByVal BrokerName As String, ByVal AccountNumber As String, ByVal IsDemo As Boolean) As AccountConnectedResult Implements IMYFX_P2PService.AccountConnected
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "AccountConnected")
            loMessage.WriteAnsiString("BrokerName", BrokerName)
            loMessage.WriteAnsiString("AccountNumber", AccountNumber)
            loMessage.WriteBoolean("IsDemo", IsDemo)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            ' The result name is the operation name with "Result" appended, which here also equals
            ' the result type's name.
            Dim lResult As AccountConnectedResult = CType(Me.__Message.Read("AccountConnectedResult", GetType(AccountConnectedResult), RemObjects.SDK.StreamingFormat.Default), AccountConnectedResult)
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Uploads log text together with its creation time and a version string.
        ''' </summary>
        Public Overridable Sub ReportLogFile(ByVal CreationDateTime As Date, ByVal Message As String, ByVal Version As String) Implements IMYFX_P2PService.ReportLogFile
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "ReportLogFile")
            ' WriteDateTime sends the Date as a date value, not as formatted text.
            loMessage.WriteDateTime("CreationDateTime", CreationDateTime)
            loMessage.WriteAnsiString("Message", Message)
            loMessage.WriteAnsiString("Version", Version)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            loMessage.Clear()
        End Sub

        ''' <summary>
        ''' Returns the BrandedConsole the server sends for the given user and broker name, cast the
        ''' same way as the other complex results.
        ''' </summary>
        Public Overridable Function GetBrokerLogo(ByVal Username As String, ByVal BrokerName As String) As BrandedConsole Implements IMYFX_P2PService.GetBrokerLogo
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "GetBrokerLogo")
            loMessage.WriteAnsiString("Username", Username)
            loMessage.WriteAnsiString("BrokerName", BrokerName)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            Dim lResult As BrandedConsole = CType(Me.__Message.Read("GetBrokerLogoResult", GetType(BrandedConsole), RemObjects.SDK.StreamingFormat.Default), BrandedConsole)
            loMessage.Clear()
            Return lResult
        End Function

        ''' <summary>
        ''' Sends the user name and an ad identifier and reads nothing back. AdNumber is written as
        ''' a String, so non-numeric values pass through unchanged.
        ''' </summary>
        Public Overridable Sub AdvertisementTracker(ByVal UserName As String, ByVal AdNumber As String) Implements IMYFX_P2PService.AdvertisementTracker
            Dim loMessage As IMessage
            loMessage = Me.__GetMessage()
            loMessage.InitializeRequestMessage(Me.__ClientChannel, "GARRATOR_P2PLibrary", Me.__GetActiveInterfaceName(), "AdvertisementTracker")
            loMessage.WriteAnsiString("UserName", UserName)
            loMessage.WriteAnsiString("AdNumber", AdNumber)
            loMessage.FinalizeMessage()

            Me.__ClientChannel.Dispatch(loMessage)
            ' As in every operation here, the message is cleared only after Dispatch returns.
            loMessage.Clear()
        End Sub
    End Class
End Namespace
