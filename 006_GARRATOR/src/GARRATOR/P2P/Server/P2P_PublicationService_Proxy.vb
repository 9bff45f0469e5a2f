' Acts as the client-side proxy for the remote P2P_PublicationService, turning each publish call
' into a RemObjects SDK request message. Each method follows the same sequence: get a message,
' initialize it as a request for this interface and method on the client channel, write every
' argument as a named field, finalize, dispatch, and then clear the message. The methods read no
' reply fields, so callers only learn of failure through exceptions from the channel.
Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server

Public Class P2P_PublicationService_Proxy
  Inherits Proxy
  Implements IP2P_PublicationService

  ''' <summary>
  ''' Supplies the service name that the requests are addressed to.
  ''' </summary>
  Protected Overrides Function __GetInterfaceName() As String
      Return "P2P_PublicationService"
  End Function

  Public Overridable Sub PublishAccountSnapshot(Username As String, Balance As Double, Equity As Double, Margin As Double, FreeMargin As Double, _
  	FloatingPL As Double, AccountNumber As Long, BrokerName As String, NumberOpenPositions As Long, AccountFloatingPercent As Double, _
  	AccountRiskPercent As Double, AccountType As String, Currency As String) Implements IP2P_PublicationService.PublishAccountSnapshot
    Dim __msg As IMessage = CType(Me.__GetMessage(), IMessage)
    ' Fields are written after this in a fixed order, and each must keep the type the service side
    ' reads. Reordering or retyping a write changes the message layout.
    __msg.InitializeRequestMessage(Me.__ClientChannel, "", Me.__GetActiveInterfaceName(), "PublishAccountSnapshot")
    __msg.WriteAnsiString("Username", Username)
    __msg.WriteDouble("Balance", Balance)
    __msg.WriteDouble("Equity", Equity)
    __msg.WriteDouble("Margin", Margin)
    __msg.WriteDouble("FreeMargin", FreeMargin)
    __msg.WriteDouble("FloatingPL", FloatingPL)
    __msg.WriteInt64("AccountNumber", AccountNumber)
    __msg.WriteAnsiString("BrokerName", BrokerName)
    __msg.WriteInt64("NumberOpenPositions", NumberOpenPositions)
    __msg.WriteDouble("AccountFloatingPercent", AccountFloatingPercent)
    __msg.WriteDouble("AccountRiskPercent", AccountRiskPercent)
    __msg.WriteAnsiString("AccountType", AccountType)
    __msg.WriteAnsiString("Currency", Currency)
    ' The message must be finalized before it is dispatched. Nothing is written after this point.
    __msg.FinalizeMessage()
    ' The Clear below runs even if Dispatch throws.
    Try
      Me.__ClientChannel.Dispatch(__msg)
    Finally
      __msg.Clear()
    End Try
  End Sub

  Public Overridable Sub PublishTrade(Username As String, AccountNumber As Double, BrokerName As String, Tickets As Ticket()) Implements IP2P_PublicationService.PublishTrade
    Dim __msg As IMessage = CType(Me.__GetMessage(), IMessage)
    __msg.InitializeRequestMessage(Me.__ClientChannel, "", Me.__GetActiveInterfaceName(), "PublishTrade")
    __msg.WriteAnsiString("Username", Username)
    __msg.WriteDouble("AccountNumber", AccountNumber)
    __msg.WriteAnsiString("BrokerName", BrokerName)
    ' The Ticket array has no typed writer, so it is streamed as a whole through the general Write
    ' with its declared array type.
    __msg.Write("Tickets", Tickets, GetType(Ticket()), StreamingFormat.Default)
    __msg.FinalizeMessage()
    Try
      Me.__ClientChannel.Dispatch(__msg)
    Finally
      __msg.Clear()
    End Try
  End Sub

  Public Overridable Sub PublishClosedTrade(Username As String, AccountNumber As Double, BrokerName As String, Tickets As Ticket()) Implements IP2P_PublicationService.PublishClosedTrade
    Dim __msg As IMessage = CType(Me.__GetMessage(), IMessage)
    __msg.InitializeRequestMessage(Me.__ClientChannel, "", Me.__GetActiveInterfaceName(), "PublishClosedTrade")
    __msg.WriteAnsiString("Username", Username)
    __msg.WriteDouble("AccountNumber", AccountNumber)
    __msg.WriteAnsiString("BrokerName", BrokerName)
    ' The message layout matches PublishTrade. Only the remote method name differs.
    __msg.Write("Tickets", Tickets, GetType(Ticket()), StreamingFormat.Default)
    __msg.FinalizeMessage()
    Try
      Me.__ClientChannel.Dispatch(__msg)
    Finally
      __msg.Clear()
    End Try
  End Sub
End Class
End Namespace
