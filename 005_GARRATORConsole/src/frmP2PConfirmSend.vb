Imports Telerik.WinControls.UI

''' <summary>Asks whether to send a trade signal to the friends: Yes or No as the DialogResult.</summary>
Public Class frmP2PConfirmSend
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents lblConfirm As RadLabel
    Friend WithEvents btnYes As RadButton
    Friend WithEvents btnNo As RadButton

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblConfirm = New RadLabel()
        Me.btnYes = New RadButton()
        Me.btnNo = New RadButton()
        Me.SuspendLayout()
        Me.lblConfirm.Location = New System.Drawing.Point(12, 16)
        Me.lblConfirm.Name = "lblConfirm"
        Me.lblConfirm.Text = "Send this trade as a signal to your friends?"
        Me.btnYes.Location = New System.Drawing.Point(96, 56)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(90, 24)
        Me.btnYes.Text = "Send"
        Me.btnNo.Location = New System.Drawing.Point(192, 56)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(90, 24)
        Me.btnNo.Text = "Don't send"
        Me.ClientSize = New System.Drawing.Size(294, 92)
        Me.Controls.AddRange(New Control() {Me.lblConfirm, Me.btnYes, Me.btnNo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmP2PConfirmSend"
        Me.Text = "Send signal"
        Me.ResumeLayout(False)
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        DialogResult = DialogResult.No
        Close()
    End Sub
End Class
