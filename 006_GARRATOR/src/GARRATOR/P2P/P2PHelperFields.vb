' The proxies the P2P helper classes send through; each class's constructor sets its field.
Namespace GARRATOR.P2P

  Partial Public Class clsLogout
    Private o_Server As Server.LoginService_AsyncProxy
  End Class

  Partial Public Class clsSignalFollow
    Private o_Server As Server.GARRATOR_P2PService_AsyncProxy
  End Class

  Partial Public Class clsSendEmailNotifier
    Private o_Server As Server.GARRATOR_P2PService_AsyncProxy
  End Class

  Partial Public Class clsReportLogFiles
    Private o_Server As Server.GARRATOR_P2PService_AsyncProxy
  End Class

  Partial Public Class clsCloseSignalSender
    Private _serverProxy As Server.GARRATOR_P2PService_AsyncProxy
  End Class

  Partial Public Class clsErrorReporter
    Private _serverProxy As Server.LoginService_AsyncProxy
  End Class

  Partial Public Class clsClosedTradePublisher
    Private _serverProxy As Server.P2P_PublicationService_AsyncProxy
  End Class

  Partial Public Class clsAccountConnectedNotifier
    Private mServer As Server.GARRATOR_P2PService_AsyncProxy
  End Class

End Namespace
