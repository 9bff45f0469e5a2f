' Shows a list of web pages as tabs, each holding an embedded browser. Initialise loads the
' provider list, adds a default entry if the list is empty, and then builds the tabs. SetupWebTabs
' rebuilds every tab from Websites and moves itself to the UI thread if needed. RefreshWebsites
' reloads each tab's browser, and ContainsURL searches the same list. Websites must be set before
' SetupWebTabs or ContainsURL runs.
Imports GARRATOR.Base
Imports System
Imports System.Windows.Forms
Imports Telerik.WinControls.UI

Partial Public Class UC_Websites
    Inherits System.Windows.Forms.UserControl

#Region "Public API"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Public Property Websites As System.ComponentModel.BindingList(Of WebProvider)


#End Region

#Region "Functions to fill the form"

    Private Sub LoadData()

        Try
            Websites = New System.ComponentModel.BindingList(Of WebProvider)()

            Websites = WebProvider.GetWebsites()

            ' An empty list gets one fallback provider, so the strip never ends up with no tabs.
            If Websites.Count = 0 Then
                Websites.Add(New WebProvider("MarkitToMarket FX Currency WebSite", "http://gl.markit.com/services/mtmfx.bellwether.gif"))
            End If

            SetupWebTabs()

        Catch ex As Exception
            Log.Instance.LogError(ex, "LoadData", "")
        End Try


    End Sub


    Delegate Sub SetupWebTabs_Delegate()

    Public Sub SetupWebTabs()

        Try

            If InvokeRequired Then
                ' BeginInvoke queues the rebuild on the UI thread and returns at once, so the
                ' caller does not wait for the tabs.
                BeginInvoke(New SetupWebTabs_Delegate(AddressOf SetupWebTabs))
                Exit Sub
            End If

            'Create the WebBrowser Container
            RadTabStrpNews.Pages.Clear()

            For Each oProv As WebProvider In Websites

                Dim oWB As System.Windows.Forms.WebBrowser
                Dim oRadpage As RadPageViewPage

                oRadpage = New RadPageViewPage
                oRadpage.Text = oProv.Name
                oWB = New System.Windows.Forms.WebBrowser()
                oWB.Navigate(oProv.URL)
                oWB.Dock = DockStyle.Fill
                oWB.ScriptErrorsSuppressed = True
                oRadpage.Controls.Add(oWB)

                RadTabStrpNews.Pages.Add(oRadpage)

            Next

        Catch ex As Exception
            Log.Instance.LogError(ex, "SetupWebTabs", "")
        End Try


    End Sub

    Public Sub Initialise()

        LoadData()

    End Sub

    Public Sub RefreshWebsites()

        Try

            For Each oRadpage As RadPageViewPage In RadTabStrpNews.Pages

                ' The browser must be the page's first control, which is how SetupWebTabs adds it.
                Dim oWebBrowser As WebBrowser = DirectCast(oRadpage.Controls.Item(0), WebBrowser)

                oWebBrowser.Refresh()

            Next

        Catch ex As Exception
            Log.Instance.LogError(ex, "RefreshWebsites", "")
        End Try

    End Sub

    Public Function ContainsURL(ByVal URL As String) As Boolean

        Dim bResult = False
        For Each oSource As WebProvider In Websites
            ' Comparing both sides lowercased makes the match ignore case. The loop keeps going
            ' after a hit, and an empty list returns False.
            If oSource.URL.ToLower = URL.ToLower Then
                bResult = True
            End If
        Next
        Return bResult

    End Function

#End Region


End Class
