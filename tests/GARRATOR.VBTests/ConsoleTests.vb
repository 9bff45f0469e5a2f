Imports System.ComponentModel
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GARRATOR.Base
Imports GARRATOR.Console
Imports MetaTraderApi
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
            Dim manual = DirectCast(Field(form, "chkUseDefaultManagerManualTrades"), RadCheckBoxElement)
            manual.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
            Assert.True(Settings.Instance.UseDefaultManagerManualTrades)
            manual.ToggleState = Telerik.WinControls.Enumerations.ToggleState.Off
            Assert.False(Settings.Instance.UseDefaultManagerManualTrades)
            For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                other.Dispose()
            Next
        End Using
    End Sub

    Private Shared Sub Toggle(form As Form, name As String)
        DirectCast(Field(form, name), RadRadioButtonElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
    End Sub

    ''' <summary>
    ''' The console's message boxes are answered (closed) while a test runs the loop, until the
    ''' result is disposed: a session's REST login fails without a REST server, and its box would
    ''' wait for a click.
    ''' </summary>
    Friend Shared Function AnswerMessageBoxes() As IDisposable
        Dim answerer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler answerer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(box) box.Close())
        answerer.Start()
        Return answerer
    End Function

End Class

''' <summary>The MT4 terminal stand-in on a port the console scans (55555-55560).</summary>
Public Class MT4ConsoleTerminalFixture
    Inherits MT4TerminalFixture

    Public Const Port As Integer = 55558

    Public Sub New()
        MyBase.New(Port, "")
    End Sub
End Class

''' <summary>
''' The MT4 session as a user starts it from the main window: the account choice lists the
''' terminal MtConnectionManager found, and its Select cell starts the session.
''' </summary>
Public Class ConsoleSessionTests
    Implements IClassFixture(Of MT4ConsoleTerminalFixture)

    <Fact>
    Public Sub SessionChosenInTheMainWindow_ShowsTheAccountFigures_AndTheGridChangesOnTheUIThread()
        LicenseGrant.Enable()
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        MtConnectionManager.Init()
        Dim terminal As New MetaTrader(Nothing, MT4ConsoleTerminalFixture.Port)
        ' An exception in the message loop (a grid painted while another thread changes it) fails the test.
        Dim loopFailure As Exception = Nothing
        Dim onLoopFailure As ThreadExceptionEventHandler = Sub(sender, e) loopFailure = e.Exception
        AddHandler Application.ThreadException, onLoopFailure
        Dim waitFor = Sub(condition As Func(Of Boolean))
                          Dim until = DateTime.Now.AddSeconds(30)
                          While Not condition() AndAlso loopFailure Is Nothing AndAlso DateTime.Now < until
                              Application.DoEvents()
                              Thread.Sleep(20)
                          End While
                          Assert.Null(loopFailure)
                          Assert.True(condition())
                      End Sub
        Using form As New frmMain(), answerer = ConsoleTests.AnswerMessageBoxes()
            Try
                Dim windowThread = Thread.CurrentThread
                Dim offThread As Thread = Nothing, priceChanges = 0
                Dim openPositions = DirectCast(Field(Field(form, "UC_AccountGrid1"), "bndngOpenPositions"), BindingSource)
                AddHandler openPositions.ListChanged, Sub(sender, e)
                                                          If Thread.CurrentThread IsNot windowThread Then offThread = Thread.CurrentThread
                                                          If e.ListChangedType = ListChangedType.ItemChanged Then priceChanges += 1
                                                      End Sub
                form.Show() ' Shown opens the account choice
                Dim chooser = Application.OpenForms.OfType(Of FrmSelectInstance)().Single()
                Dim grid = All(chooser).OfType(Of RadGridView)().Single()
                Dim row As DataGridViewRow = Nothing
                waitFor(Function()
                            row = grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CType(r.DataBoundItem, MT4Gateway).Port = MT4ConsoleTerminalFixture.Port AndAlso CType(r.DataBoundItem, MT4Gateway).State = MT4State.Available)
                            Return row IsNot Nothing
                        End Function)
                Dim selectColumn = grid.Columns.OfType(Of GridViewCommandColumn)().Single()
                grid.GetType().GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(selectColumn.Index, row.Index)})
                ' A trade opened at the terminal during the session joins the grid and the count.
                Assert.True(terminal.OrderSend("EURUSD", Op.BUY, 0.5, terminal.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0) > 0)

                Dim text = Function(name As String) CStr(Field(form, name).Text)
                waitFor(Function() text("lblOpenPositionsCount") = terminal.OrdersTotal().ToString() AndAlso text("RadLabelElement5") <> "" AndAlso priceChanges >= 3)
                Assert.Equal(terminal.AccountNumber().ToString(), text("RadLabelElement5"))
                Assert.Equal("USD" & FormatNumber(terminal.AccountBalance(), 2), text("lblBalance"))
                Assert.StartsWith("Margin: ", text("lblMargin"))
                Assert.StartsWith("Free margin: ", text("lblFreeMargin"))
                Assert.StartsWith("Equity: ", text("lblEquity"))
                Assert.StartsWith("Current Time: ", text("lblServerTime"))
                Assert.Equal(terminal.OrdersTotal(), openPositions.Count)
                Assert.Null(offThread)
            Finally
                RemoveHandler Application.ThreadException, onLoopFailure
                Field(form, "UC_ManualTrading1").ShutDown()
                RootManager.Instance.DataManager = Nothing
            End Try
        End Using
    End Sub
End Class
