Imports GARRATOR.Base
Imports MetaTraderApi
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

#Region "Property Global"

    ''' <summary>
    ''' Same signature as EventHandler, so a handler can be passed to Control.Invoke.
    ''' </summary>
    Private Delegate Sub myCallInvokeOnInit(ByVal sender As Object, ByVal e As EventArgs)

#End Region

End Class
