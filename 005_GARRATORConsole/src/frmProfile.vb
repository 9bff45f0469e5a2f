''' <summary>The user-profile window whose closing frmMain listens to; nothing else is asked of it.</summary>
Public Class frmProfile
    Inherits Telerik.WinControls.UI.RadForm
End Class
