' Stand-in for RemObjects SDK (a commercial remoting library): the bases of the generated P2P service
' proxies. They hold the message and channel the proxy was made with; the proxies build each request.
Namespace RemObjects.SDK

  ''' <summary>Base of a synchronous proxy: every call uses the proxy's own message.</summary>
  Public MustInherit Class Proxy

    Private mMessage As IMessage
    Private ReadOnly mClientChannel As IClientChannel

    Protected Sub New()
    End Sub

    Protected Sub New(aMessage As IMessage, aClientChannel As IClientChannel)
      mMessage = aMessage
      mClientChannel = aClientChannel
    End Sub

    ''' <summary>The service name sent with every request.</summary>
    Protected Overridable Function __GetInterfaceName() As String
      Return String.Empty
    End Function

    Protected Overridable Function __GetActiveInterfaceName() As String
      Return __GetInterfaceName()
    End Function

    Protected Overridable Function __GetMessage() As IMessage
      If mMessage Is Nothing Then mMessage = New BinMessage()
      Return mMessage
    End Function

    Protected ReadOnly Property __Message As IMessage
      Get
        Return mMessage
      End Get
    End Property

    Protected ReadOnly Property __ClientChannel As IClientChannel
      Get
        Return mClientChannel
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Base of an asynchronous proxy: every call gets a new message with the settings of the proxy's
  ''' message, so calls made at the same time from several threads do not share one; the async
  ''' result carries it to the End call.
  ''' </summary>
  Public MustInherit Class AsyncProxy
    Inherits Proxy

    Protected Sub New()
    End Sub

    Protected Sub New(aMessage As IMessage, aClientChannel As IClientChannel)
      MyBase.New(aMessage, aClientChannel)
    End Sub

    Protected Overrides Function __GetMessage() As IMessage
      Dim template = TryCast(__Message, Message)
      If template Is Nothing Then Return New BinMessage()
      Return template.CreateSibling()
    End Function

  End Class

End Namespace
