Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.ExceptionServices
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
        UiThread.Run(Sub()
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
                     End Sub)
    End Sub

    <Fact>
    Public Sub RibbonSettings_AreStored()
        UiThread.Run(Sub()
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
                     End Sub)
    End Sub

    ''' <summary>A control or element of a window by its field name (WithEvents fields are properties).</summary>
    Friend Shared Function Element(owner As Object, name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Shared Sub Toggle(form As Form, name As String)
        DirectCast(Element(form, name), RadRadioButtonElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
    End Sub

    Friend Shared Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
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
        Dim terminal As New MetaTrader(Nothing, MT4ConsoleTerminalFixture.Port)
        Assert.True(terminal.OrderSend("EURUSD", Op.BUY, 0.5, terminal.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0) > 0)
        UiThread.Run(Sub()
            Using form As New frmMain()
                Dim windowThread = Thread.CurrentThread
                Dim offThread As Thread = Nothing, priceChanges = 0
                Dim openPositions = DirectCast(ConsoleTests.Element(ConsoleTests.Element(form, "UC_AccountGrid1"), "bndngOpenPositions"), BindingSource)
                AddHandler openPositions.ListChanged, Sub(sender, e)
                                                          If Thread.CurrentThread IsNot windowThread Then offThread = Thread.CurrentThread
                                                          If e.ListChangedType = ListChangedType.ItemChanged Then priceChanges += 1
                                                      End Sub
                form.Show() ' Shown opens the account choice
                Dim chooser = Application.OpenForms.OfType(Of FrmSelectInstance)().Single()
                Dim grid = ConsoleTests.All(chooser).OfType(Of RadGridView)().Single()
                Dim row As DataGridViewRow = Nothing
                UiThread.WaitFor(Function()
                                     row = grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CType(r.DataBoundItem, MT4Gateway).Port = MT4ConsoleTerminalFixture.Port AndAlso CType(r.DataBoundItem, MT4Gateway).State = MT4State.Available)
                                     Return row IsNot Nothing
                                 End Function)
                Dim selectColumn = grid.Columns.OfType(Of GridViewCommandColumn)().Single()
                grid.GetType().GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(selectColumn.Index, row.Index)})

                Dim text = Function(name As String) CStr(ConsoleTests.Element(form, name).Text)
                UiThread.WaitFor(Function() text("lblOpenPositionsCount") = terminal.OrdersTotal().ToString() AndAlso text("RadLabelElement5") <> "" AndAlso priceChanges >= 3)
                Assert.Equal(terminal.AccountNumber().ToString(), text("RadLabelElement5"))
                Assert.Equal("USD" & FormatNumber(terminal.AccountBalance(), 2), text("lblBalance"))
                Assert.StartsWith("Margin: ", text("lblMargin"))
                Assert.StartsWith("Free margin: ", text("lblFreeMargin"))
                Assert.StartsWith("Equity: ", text("lblEquity"))
                Assert.StartsWith("Current Time: ", text("lblServerTime"))
                Assert.Equal(terminal.OrdersTotal(), openPositions.Count)
                Assert.Null(offThread)

                ConsoleTests.Element(form, "UC_ManualTrading1").ShutDown()
                RootManager.Instance.DataManager = Nothing
            End Using
        End Sub)
    End Sub
End Class

''' <summary>
''' One UI thread for the console's windows in this test process, as the program has: the control
''' SyncManager marshals to lives there and its message loop runs. Tests run their window code on it.
''' </summary>
Public NotInheritable Class UiThread
    Private Shared ReadOnly mSync As Control = Start()
    ''' <summary>An exception the loop met (a paint, an event handler): it fails the running test.</summary>
    Private Shared mLoopFailure As Exception

    Private Shared Function Start() As Control
        LicenseGrant.Enable()
        Dim sync As Control = Nothing
        Dim ready As New ManualResetEventSlim()
        Dim loopThread As New Thread(Sub()
                                         sync = New Control()
                                         Dim handle = sync.Handle
                                         SyncManager.Init(sync)
                                         MtConnectionManager.Init()
                                         AddHandler Application.ThreadException, Sub(sender, e) mLoopFailure = e.Exception
                                         ready.Set()
                                         Application.Run()
                                     End Sub) With {.IsBackground = True}
        loopThread.SetApartmentState(ApartmentState.STA)
        loopThread.Start()
        ready.Wait()
        ' The loop waits in native code, where unloading the test domain can't stop it: it ends first.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(sender, e) sync.Invoke(New Action(AddressOf Application.ExitThread))
        Return sync
    End Function

    Public Shared Sub Run(body As Action)
        Dim failure As Exception = Nothing
        mSync.Invoke(Sub()
                         mLoopFailure = Nothing
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         End Try
                     End Sub)
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        If mLoopFailure IsNot Nothing Then ExceptionDispatchInfo.Capture(mLoopFailure).Throw()
    End Sub

    ''' <summary>Runs the loop until the condition holds (30 s at most).</summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(30)
        While Not condition() AndAlso DateTime.Now < until AndAlso mLoopFailure Is Nothing
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        If mLoopFailure IsNot Nothing Then ExceptionDispatchInfo.Capture(mLoopFailure).Throw()
        Assert.True(condition())
    End Sub
End Class
