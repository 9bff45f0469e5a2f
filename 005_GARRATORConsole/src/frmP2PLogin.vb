Imports Telerik.WinControls.UI

''' <summary>
''' The P2P login dialog, shown when an automatic login fails: the login panel on the channel and
''' message it is given. It closes with DialogResult Yes once logged in; Cancel closes it without.
''' </summary>
Public Class frmP2PLogin
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents UC_Login1 As UC_Login
    Friend WithEvents btnCancel As RadButton

    ''' <summary>The message the login is sent with.</summary>
    Public Property Message As RemObjects.SDK.IMessage
    ''' <summary>The channel to the P2P server.</summary>
    Public Property Channel As RemObjects.SDK.IClientChannel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.UC_Login1 = New UC_Login()
        Me.btnCancel = New RadButton()
        Me.SuspendLayout()
        Me.UC_Login1.Location = New System.Drawing.Point(0, 0)
        Me.UC_Login1.Name = "UC_Login1"
        Me.btnCancel.Location = New System.Drawing.Point(180, 148)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 24)
        Me.btnCancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(292, 180)
        Me.Controls.AddRange(New Control() {Me.UC_Login1, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmP2PLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "P2P login"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmP2PLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UC_Login1.SetupLogin(Channel, Message, Me, Text)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
