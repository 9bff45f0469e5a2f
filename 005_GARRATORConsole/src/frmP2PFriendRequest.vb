Imports Telerik.WinControls.UI

''' <summary>
''' Asks whether to accept a peer's friend request: closes with DialogResult Yes (accept) or No
''' (decline). UserPeerID is the server's id of the request.
''' </summary>
Public Class frmP2PFriendRequest
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents lblRequest As RadLabel
    Friend WithEvents btnYes As RadButton
    Friend WithEvents btnNo As RadButton

    Public Property UserPeerID As Integer
    ''' <summary>The e-mail of the peer who asks.</summary>
    Public Property Email As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblRequest = New RadLabel()
        Me.btnYes = New RadButton()
        Me.btnNo = New RadButton()
        Me.SuspendLayout()
        Me.lblRequest.Location = New System.Drawing.Point(12, 16)
        Me.lblRequest.Name = "lblRequest"
        Me.btnYes.Location = New System.Drawing.Point(96, 56)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(90, 24)
        Me.btnYes.Text = "Accept"
        Me.btnNo.Location = New System.Drawing.Point(192, 56)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(90, 24)
        Me.btnNo.Text = "Decline"
        Me.ClientSize = New System.Drawing.Size(294, 92)
        Me.Controls.AddRange(New Control() {Me.lblRequest, Me.btnYes, Me.btnNo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmP2PFriendRequest"
        Me.Text = "Friend request"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmP2PFriendRequest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblRequest.Text = Email & " asks to be your friend."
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
