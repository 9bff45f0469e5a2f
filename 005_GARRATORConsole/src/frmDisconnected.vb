''' <summary>Shown while the connection to the P2P server is lost, hidden when it is back.</summary>
Public Class frmDisconnected
    Inherits Telerik.WinControls.UI.RadForm

    Public Sub New()
        Text = "Disconnected"
        ClientSize = New Size(360, 80)
        Controls.Add(New Label() With {.Text = "The connection to the P2P server was lost. Reconnecting...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

    ''' <summary>frmMain shows the same instance again, so closing only hides it.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
