Imports GARRATOR.Base
Imports RemObjects.SDK
Imports GARRATOR.P2P.Server
Imports Telerik.WinControls

Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking
Imports MetaTraderApi
Imports GARRATOR.Console.MessagingServerService
Imports GARRATOR.Console.P2PUpdaterService
Imports GARRATOR.Console.WebserviceClientService


Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements IServerEvents

End Class
