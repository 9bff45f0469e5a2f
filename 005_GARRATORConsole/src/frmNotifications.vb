Imports GARRATOR.Base

''' <summary>The e-mail notification settings: mail on connection events, and the address.</summary>
Public Class frmNotifications
    Inherits Telerik.WinControls.UI.RadForm

    Private ReadOnly chkSendMail As New CheckBox() With {.Text = "Send an e-mail when the MetaTrader connection is lost or restored", .AutoSize = True}
    Private ReadOnly txtAddress As New TextBox() With {.Width = 300}
    Private WithEvents btnSave As New Button() With {.Text = "Save", .AutoSize = True}

    Public Sub New()
        Text = "Notifications"
        ClientSize = New Size(440, 110)
        Dim panel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        panel.Controls.AddRange(New Control() {chkSendMail, New Label() With {.Text = "E-mail address", .AutoSize = True}, txtAddress, btnSave})
        Controls.Add(panel)
        chkSendMail.Checked = Settings.Instance.SendMailOnConnectedEvent
        txtAddress.Text = Settings.Instance.ConnectionEventEmailAddress
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Settings.Instance.SendMailOnConnectedEvent = chkSendMail.Checked
        Settings.Instance.ConnectionEventEmailAddress = txtAddress.Text
        Settings.Save()
        Close()
    End Sub
End Class
