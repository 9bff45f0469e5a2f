Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

    Private WithEvents pageBroadcast As Telerik.WinControls.UI.RadPageViewPage
    Private WithEvents groupHomeLogIn As Telerik.WinControls.UI.RadRibbonBarGroup

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new login form moves any Handles-clause
    ''' handlers onto that instance and detaches them from the previous one.
    ''' </summary>
    Private WithEvents LoginForm As frmP2PLogin

    ''' <summary>
    ''' Returns an empty string, never Nothing, when no username is stored; a Nothing password
    ''' concatenates as an empty string.
    ''' </summary>
    Public Function GetMYMYFXLink() As String
        ' Only the username gates the result; the password is not checked before use.
        If GARRATOR.Base.Settings.Instance.Username IsNot Nothing Then
            Dim username As String = GARRATOR.Base.Settings.Instance.Username
            Return "" & username & "" & GARRATOR.Base.Settings.Instance.Password
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Auto-implemented, so it reads 0 until something assigns it.
    ''' </summary>
    Public Property AccountType As Integer
End Class
