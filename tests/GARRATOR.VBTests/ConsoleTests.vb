Imports System.Reflection
Imports System.Windows.Forms
Imports GARRATOR.Base
Imports GARRATOR.Console
Imports Telerik.WinControls.UI

''' <summary>The console's start (GARRATORContext) and its main window (frmMain).</summary>
Public Class ConsoleTests

    <Fact>
    Public Sub WithoutLicence_TheStartShowsTheLicenceState()
        GARRATORContext.InitializeInstance("", False)
        Assert.IsType(Of frmLicense)(GARRATORContext.Instance.MainForm)
        GARRATORContext.Instance.MainForm.Dispose()
    End Sub

    <Fact>
    Public Sub MainWindow_OpensWithRibbonAndPanels_AndTabsSwitchThePanel()
        LicenseGrant.Enable()
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        MtConnectionManager.Init()
        Using form As New frmMain()
            form.Show()
            Application.DoEvents()
            Dim ribbon = All(form).OfType(Of RadRibbonBar)().Single()
            Assert.Equal({"Home", "Manual Trading", "Trade Manager", "Log", "News", "MYMYFX", "Settings", "Help"}, ribbon.CommandTabs.Select(Function(t) t.Text).ToArray())
            Dim logPanel = All(form).OfType(Of UC_LogGrid)().Single().Parent
            Assert.NotEqual(0, logPanel.Parent.Controls.GetChildIndex(logPanel))

            ' A click on the Log tab (RibbonTab.OnClick) brings the log panel to the front.
            Dim logTab = ribbon.CommandTabs.Single(Function(t) t.Text = "Log")
            logTab.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(logTab, {EventArgs.Empty})
            Assert.Equal(0, logPanel.Parent.Controls.GetChildIndex(logPanel))
            For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                other.Dispose()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RibbonSettings_AreStored()
        LicenseGrant.Enable()
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        MtConnectionManager.Init()
        Using form As New frmMain()
            form.Show()
            Application.DoEvents()
            Toggle(form, "rdoMandateOn")
            Assert.True(Settings.Instance.MandateEnabled)
            Toggle(form, "rdoMandateOff")
            Assert.False(Settings.Instance.MandateEnabled)
            Toggle(form, "rdoLargeCubes")
            Assert.Equal(1, Settings.Instance.CubeSize)
            Toggle(form, "rdoSmallCubes")
            Assert.Equal(2, Settings.Instance.CubeSize)
            Dim manual = DirectCast(Element(form, "chkUseDefaultManagerManualTrades"), RadCheckBoxElement)
            manual.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
            Assert.True(Settings.Instance.UseDefaultManagerManualTrades)
            manual.ToggleState = Telerik.WinControls.Enumerations.ToggleState.Off
            Assert.False(Settings.Instance.UseDefaultManagerManualTrades)
            For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                other.Dispose()
            Next
        End Using
    End Sub

    Private Shared Function Element(form As Form, name As String) As Object
        Return form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Shared Sub Toggle(form As Form, name As String)
        DirectCast(Element(form, name), RadRadioButtonElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
    End Sub

    Private Shared Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

End Class
