' Wraps a WebBrowser control with a home address; setting HomeURL, loading the control and
' pressing Home all go through NavigateHome.
Imports GARRATOR.Base

Public Class UC_WebBrowser
    Private _homeUrl As String
    Public Property HomeURL() As String
        Get
            Return _homeUrl
        End Get
        Set(ByVal value As String)
            _homeUrl = value
            ' Setting the property navigates at once, so an address New Uri rejects throws here,
            ' not logged as on load.
            Call NavigateHome()
        End Set
    End Property


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub UC_WebBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            NavigateHome()
        Catch ex As Exception
            Log.Instance.LogError(ex, "@TODO", _homeUrl)
        End Try
    End Sub

    Private Sub NavigateHome()
        ' Reads as (_homeUrl = String.Empty) = False, so an empty or Nothing address skips
        ' navigation.
        If _homeUrl = String.Empty = False Then
            WebBrowser1.Navigate(New Uri(_homeUrl))
        End If
    End Sub

    Private Sub btnHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHome.Click
        NavigateHome()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        WebBrowser1.GoBack()
    End Sub
End Class
