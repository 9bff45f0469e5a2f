''' <summary>The broker-error window frmMain keeps a field for; nothing else is asked of it.</summary>
Public Class frmBrokerError
    Inherits Telerik.WinControls.UI.RadForm
End Class
