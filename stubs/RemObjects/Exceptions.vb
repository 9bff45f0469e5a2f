' Stand-in for RemObjects SDK (a commercial remoting library): the exceptions the program catches,
' and the event arguments of the channel's events.
Namespace RemObjects.SDK

  ''' <summary>The channel could not reach the server, or lost the connection during a call.</summary>
  Public Class SuperChannelException
    Inherits Exception
    Public Sub New(aMessage As String)
      MyBase.New(aMessage)
    End Sub
    Public Sub New(aMessage As String, aInner As Exception)
      MyBase.New(aMessage, aInner)
    End Sub
  End Class

  Public Class ExceptionEventArgs
    Inherits EventArgs
    Public ReadOnly Property Exception As Exception
    Public Sub New(aException As Exception)
      Exception = aException
    End Sub
  End Class

  ''' <summary>Raised when the server answered that the connection has no session (no login yet).</summary>
  Public Class LoginNeededEventArgs
    Inherits EventArgs
  End Class

End Namespace

Namespace RemObjects.SDK.Exceptions

  ''' <summary>The server has no session for this connection: log in first.</summary>
  Public Class SessionNotFoundException
    Inherits Exception
    Public Sub New(aMessage As String)
      MyBase.New(aMessage)
    End Sub
  End Class

End Namespace
