Imports Telerik.WinControls.UI

''' <summary>
''' Asks for the e-mail of a peer to add as a friend: OK closes with DialogResult Yes and a
''' GARRATOR.P2P.BuddyEmail in Tag; Cancel closes without.
''' </summary>
Public Class frmAddBuddy
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents lblEmail As RadLabel
    Friend WithEvents txtEmail As RadTextBox
    Friend WithEvents btnOK As RadButton
    Friend WithEvents btnCancel As RadButton

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblEmail = New RadLabel()
        Me.txtEmail = New RadTextBox()
        Me.btnOK = New RadButton()
        Me.btnCancel = New RadButton()
        Me.SuspendLayout()
        Me.lblEmail.Location = New System.Drawing.Point(12, 16)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "Friend's e-mail"
        Me.txtEmail.Location = New System.Drawing.Point(104, 13)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(178, 20)
        Me.btnOK.Location = New System.Drawing.Point(96, 48)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 24)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(192, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 24)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(294, 84)
        Me.Controls.AddRange(New Control() {Me.lblEmail, Me.txtEmail, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddBuddy"
        Me.Text = "Add a friend"
        Me.ResumeLayout(False)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If txtEmail.Text.Trim() = "" Then Return
        Tag = New GARRATOR.P2P.BuddyEmail With {.FriendUser = txtEmail.Text.Trim()}
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
