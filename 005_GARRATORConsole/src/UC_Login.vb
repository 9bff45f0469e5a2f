Imports Telerik.WinControls.UI
Imports GARRATOR.Base
Imports GARRATOR.P2P.Server

''' <summary>
''' The P2P login panel: e-mail and password, signed in through LoginService on the channel and
''' message that SetupLogin hands in. A login that succeeds stores the e-mail and password in the
''' settings, where the reconnect and LoginNeeded paths read them, and closes a login dialog with
''' DialogResult Yes; on the main window it completes the main window's login (LoginComplete).
''' </summary>
Public Class UC_Login
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblTitle As RadLabel
    Friend WithEvents lblEmail As RadLabel
    Friend WithEvents txtEmail As RadTextBox
    Friend WithEvents lblPassword As RadLabel
    Friend WithEvents txtPassword As RadTextBox
    Friend WithEvents btnLogin As RadButton
    Friend WithEvents lblStatus As RadLabel

    Private _channel As RemObjects.SDK.IClientChannel
    Private _message As RemObjects.SDK.IMessage
    Private _form As Form
    Private _loginService As LoginService_AsyncProxy

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblTitle = New RadLabel()
        Me.lblEmail = New RadLabel()
        Me.txtEmail = New RadTextBox()
        Me.lblPassword = New RadLabel()
        Me.txtPassword = New RadTextBox()
        Me.btnLogin = New RadButton()
        Me.lblStatus = New RadLabel()
        Me.SuspendLayout()
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblEmail.Location = New System.Drawing.Point(8, 36)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "E-mail"
        Me.txtEmail.Location = New System.Drawing.Point(80, 33)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(200, 20)
        Me.txtEmail.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.lblPassword.Location = New System.Drawing.Point(8, 62)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Password"
        Me.txtPassword.Location = New System.Drawing.Point(80, 59)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txtPassword.UseSystemPasswordChar = True
        Me.btnLogin.Location = New System.Drawing.Point(180, 88)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(100, 24)
        Me.btnLogin.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnLogin.Text = "Log in"
        Me.lblStatus.Location = New System.Drawing.Point(8, 120)
        Me.lblStatus.Name = "lblStatus"
        Me.Controls.AddRange(New Control() {Me.lblTitle, Me.lblEmail, Me.txtEmail, Me.lblPassword, Me.txtPassword, Me.btnLogin, Me.lblStatus})
        Me.Name = "UC_Login"
        Me.Size = New System.Drawing.Size(292, 144)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The login goes over aChannel with aMessage; aForm is the window that holds the panel, and
    ''' aTitle is shown above the inputs, which start with the stored e-mail and password.
    ''' </summary>
    Public Sub SetupLogin(aChannel As RemObjects.SDK.IClientChannel, aMessage As RemObjects.SDK.IMessage, aForm As Form, aTitle As String)
        _channel = aChannel
        _message = aMessage
        _form = aForm
        lblTitle.Text = aTitle
        txtEmail.Text = Settings.Instance.Username
        txtPassword.Text = Settings.Instance.Password
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        btnLogin.Enabled = False
        lblStatus.Text = "Logging in..."
        Try
            _loginService = New LoginService_AsyncProxy(_message, _channel)
            _loginService.BeginAuthenticate(txtEmail.Text, txtPassword.Text, My.Application.Info.Version.ToString(), "", True, AddressOf LoginCallBack, Nothing)
        Catch ex As RemObjects.SDK.SuperChannelException
            ShowResult(False, ex.Message)
        End Try
    End Sub

    ''' <summary>Runs off the UI thread when the server answers; the result is shown on the UI thread.</summary>
    Private Sub LoginCallBack(ar As IAsyncResult)
        Dim success As Boolean
        Dim text As String
        Try
            success = _loginService.EndAuthenticate(ar).Success
            text = If(success, "Logged in.", "Login refused: check the e-mail and password.")
        Catch ex As Exception
            text = ex.Message
        End Try
        BeginInvoke(New Action(Of Boolean, String)(AddressOf ShowResult), success, text)
    End Sub

    Private Sub ShowResult(success As Boolean, text As String)
        btnLogin.Enabled = True
        lblStatus.Text = text
        If success Then
            Settings.Instance.Username = txtEmail.Text
            Settings.Instance.Password = txtPassword.Text
            Settings.Save()
            If TypeOf _form Is frmP2PLogin Then
                _form.DialogResult = DialogResult.Yes
                _form.Close()
            ElseIf TypeOf _form Is frmMain Then
                DirectCast(_form, frmMain).LoginComplete = True
            End If
        End If
    End Sub
End Class
