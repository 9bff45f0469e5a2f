Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports GARRATOR.Base
Imports GARRATOR.Base.Data
Imports GARRATOR.Console
Imports Telerik.WinControls.UI

' The main window opens the local database (its log panel's database grid): the provider list is read
' before any test runs, as GARRATOR.Tests' TestStartup explains.
<Assembly: Xunit.TestFramework("TestStartup", "GARRATOR.Tests")>

''' <summary>The MT4 terminal stand-in for the console's smaller screens (outside the ports the console scans).</summary>
Public Class MT4OtherScreensFixture
    Inherits MT4TerminalFixture

    Public Shadows Const Port As Integer = 55593

    Public Sub New()
        MyBase.New(Port, "")
    End Sub
End Class

''' <summary>
''' The console's smaller screens as the main window opens them: symbols, MT4 setup, websites, the
''' account tree, the two log grids, the licence details, and the developer's grid test form.
''' </summary>
Public Class OtherScreensTests
    Implements IClassFixture(Of MT4OtherScreensFixture), IDisposable

    Private mMain As frmMain
    Private ReadOnly mConnectionString As String = Settings.Instance.ConnectionString

    Public Sub New()
        LicenseGrant.Enable()
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        MtConnectionManager.Init()
        File.WriteAllLines(Paths.SymbolsFile, {"EURUSD"})
        File.WriteAllLines(Paths.WebsiteListFile, {"News,http://127.0.0.1:9/news", "Calendar,http://127.0.0.1:9/calendar"})
        ' A fresh local database for each test.
        Settings.Instance.ConnectionString = Path.Combine(Paths.DataDirectory, Guid.NewGuid().ToString("N") & ".sdf")
    End Sub

    Private Sub OpenMainWindow()
        mMain = New frmMain()
        mMain.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RootManager.Instance.Pause()
        RootManager.Instance.DataManager = Nothing
        If mMain IsNot Nothing Then Member(Of UC_ManualTrading)(mMain, "UC_ManualTrading1").Stop()
        Settings.Instance.ConnectionString = mConnectionString
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub EditSymbols_SavesTheList_CheckedAgainstTheTerminal()
        Dim gateway As New MT4Gateway(MT4OtherScreensFixture.Port)
        gateway.Connect()
        RootManager.Instance.DataManager = New DataManager(gateway)
        OpenMainWindow()
        Dim available As String() = Nothing
        WhenShown(Of frmSymbols)(Sub(form)
                                      available = Member(Of ListBox)(form, "lstAvailableSymbols").Items.Cast(Of String)().ToArray()
                                      For Each typed In {"gbpusd", "NOSUCH"}
                                          Member(Of RadTextBox)(form, "txtAddSymbol").Text = typed
                                          Member(Of RadButton)(form, "btnAdd").PerformClick()
                                      Next
                                      Member(Of RadButton)(form, "btnSave").PerformClick()
                                  End Sub)
        Click(mMain, "btnEditSymbols")
        Assert.Contains("GBPUSD", available) ' the terminal's symbols not yet chosen
        Assert.DoesNotContain("EURUSD", available)
        ' Lower case is corrected by the terminal's answer; a symbol it doesn't know is dropped.
        Assert.Equal({"EURUSD", "GBPUSD"}, File.ReadAllLines(Paths.SymbolsFile))
        Assert.Equal({"EURUSD", "GBPUSD"}, Member(Of UC_ManualTrading)(mMain, "UC_ManualTrading1").Symbols)

        ' A terminal without a symbols file offers none.
        Dim mt = gateway.MetaTrader
        Dim sel = Path.Combine(mt.TerminalPath(), "history", mt.AccountServer(), "symbols.sel")
        File.Move(sel, sel & ".off")
        Try
            WhenShown(Of frmSymbols)(Sub(form)
                                          available = Member(Of ListBox)(form, "lstAvailableSymbols").Items.Cast(Of String)().ToArray()
                                          form.Close()
                                      End Sub)
            Click(mMain, "btnEditSymbols")
            Assert.Empty(available)
        Finally
            File.Move(sel & ".off", sel)
        End Try
    End Sub

    <Fact>
    Public Sub EditSymbols_WithoutASession_MovesAndOrdersTheSavedSymbols()
        File.WriteAllLines(Paths.SymbolsFile, {"EURUSD", "GBPUSD"})
        OpenMainWindow()
        WhenShown(Of frmSymbols)(Sub(form)
                                      Dim chosen = Member(Of ListBox)(form, "lstSymbols")
                                      Assert.Empty(Member(Of ListBox)(form, "lstAvailableSymbols").Items) ' nothing to check against
                                      chosen.SelectedItem = "GBPUSD"
                                      Member(Of RadButton)(form, "btnSymbolUp").PerformClick()
                                      chosen.ClearSelected() ' a click selects only the clicked symbol
                                      chosen.SelectedItem = "EURUSD"
                                      Member(Of RadButton)(form, "btnSendBackToAvailable").PerformClick()
                                      Member(Of RadTextBox)(form, "txtAddSymbol").Text = "usdjpy"
                                      Member(Of RadButton)(form, "btnAdd").PerformClick()
                                      Member(Of RadButton)(form, "btnSave").PerformClick()
                                  End Sub)
        Click(mMain, "btnEditSymbols")
        Assert.Equal({"GBPUSD", "usdjpy"}, File.ReadAllLines(Paths.SymbolsFile))
    End Sub

    <Fact>
    Public Sub MT4Setup_OpensItsFirstStep_AndTheScanOfBlankedFoldersFindsNothing()
        OpenMainWindow()
        Dim message As String = Nothing
        WhenShown(Of Form)(Sub(box)
                               message = box.Text
                               box.Close()
                           End Sub, "MessageBoxForm")
        Click(mMain, "btnMT4ConnectionWizard")
        Dim wizard = Application.OpenForms.OfType(Of frmManualSetup)().Single()
        Assert.Equal("Program Error", message)
        Assert.Empty(Member(Of CheckedListBox)(wizard, "chklstPaths").Items)
        Assert.True(Member(Of Panel)(wizard, "pnlStep1").Visible)
        Member(Of RadButton)(wizard, "radbtnNext").PerformClick()
        Assert.True(Member(Of Panel)(wizard, "pnlStep2").Visible)
    End Sub

    <Fact>
    Public Sub WebsiteTabs_AreTheSitesOfWebsitesXml_AndEditWebsitesReadsItAgain()
        OpenMainWindow()
        Dim pages = Member(Of RadPageView)(Member(Of UC_Websites)(mMain, "UC_Websites1"), "RadTabStrpNews").Pages
        Assert.Equal({"News", "Calendar"}, pages.Cast(Of RadPageViewPage)().Select(Function(p) p.Text))
        ' Each tab holds a browser; Mono has no browser engine here, so no page is loaded.
        Assert.Null(DirectCast(pages(0).Controls(0), WebBrowser).Url)
        File.AppendAllLines(Paths.WebsiteListFile, {"Rates,http://127.0.0.1:9/rates"})
        Click(mMain, "btnEditWebsites")
        Assert.Equal({"News", "Calendar", "Rates"}, pages.Cast(Of RadPageViewPage)().Select(Function(p) p.Text))
    End Sub

    <Fact>
    Public Sub AccountTree_ShowsTheConnectedAccount()
        OpenMainWindow()
        ' What a session's AccountConnected event hands to the main window's handler.
        Dim account As New MT4Account("Ann Trader", 4711, True, "Broker Ltd", enAccountCurrency.USD)
        mMain.GetType().GetMethod("Accounts_accountconnected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mMain, {account})
        Dim tree = Member(Of RadTreeView)(Member(Of UC_AccountsTree)(mMain, "UC_AccountsTree1"), "treeAccounts")
        Assert.Equal("Accounts", tree.Nodes(0).Text)
        Assert.Equal("Broker Ltd", tree.Nodes(0).Nodes(0).Text)
        Assert.Equal("Ann Trader(4711 )", tree.Nodes(0).Nodes(0).Nodes(0).Text) ' a demo account
    End Sub

    <Fact>
    Public Sub LogGrid_ShowsLoggedEventsNewestFirst_AndClearLogEmptiesIt()
        OpenMainWindow()
        Log.Instance.LogError(New InvalidOperationException("disk full"), "Saving", "")
        Log.Instance.LogMessage(LogItemType.Info, "Opened 42 EURUSD")
        Dim grid = Member(Of RadGridView)(Member(Of UC_LogGrid)(mMain, "UC_LogGrid1"), "RadGridAlerts")
        WaitFor(Function() grid.Rows.Count >= 2)
        Assert.Equal("Opened 42 EURUSD", grid.Rows(0).Cells("Message").Value)
        Assert.Equal("Saving disk full", grid.Rows(1).Cells("Message").Value)
        Click(mMain, "btnClearLog")
        Assert.Equal(0, grid.Rows.Count)
    End Sub

    <Fact>
    Public Sub DatabaseLogGrid_ListsTheLogItemRows_DeleteAllEmptiesTheTable_AndTheTimersRowsCome()
        Using db As New GarratorDataContext(Settings.Instance.ConnectionString)
            db.LogItemEntities.InsertAllOnSubmit({New LogItemEntity With {.Message = "one", .LogTypeID = 1, .CreationDateTime = Now}, New LogItemEntity With {.Message = "two", .LogTypeID = 1, .CreationDateTime = Now}})
            db.SubmitChanges()
        End Using
        OpenMainWindow()
        Dim logGrid = Member(Of UCLogGridDB)(mMain, "UCLogGridDB1")
        Dim grid = Member(Of RadGridView)(logGrid, "RadGridView1")
        Assert.Equal({"one", "two"}, grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("Message").Value))
        WhenShown(Of Form)(Sub(box) box.Close(), "MessageBoxForm")
        Member(Of Button)(logGrid, "btnDeleteAll").PerformClick()
        Assert.Equal(0, grid.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        Using db As New GarratorDataContext(Settings.Instance.ConnectionString)
            Assert.Equal(0, db.LogItemEntities.Count())
        End Using
        ' The control's timer writes a row every 10 s, and the grid shows it.
        WaitFor(Function() grid.Rows.Cast(Of DataGridViewRow)().Any(Function(r) Not r.IsNewRow AndAlso "Timer".Equals(r.Cells("Message").Value)))
    End Sub

    <Fact>
    Public Sub LicenceDetails_WithoutALicenceFile_FromTheLicenceButtonAndTheHelpTab()
        OpenMainWindow()
        Dim status As String = Nothing, hardwareId As String = Nothing
        WhenShown(Of frmLicense)(Sub(form)
                                      status = Member(Of RadLabel)(form, "lblLicenseStatus").Text
                                      hardwareId = Member(Of RadLabel)(form, "lblHardwareIDValue").Text
                                      form.Close()
                                  End Sub)
        Click(mMain, "btnLicense")
        Assert.Equal("No License Available", status)
        Assert.Equal(Globals.GetHardwareID(), hardwareId)
        Click(mMain, "ribtabHelp")
        Dim details = Member(Of UC_LicenseDetails)(mMain, "UC_LicenseDetails1")
        Assert.Equal("No License Available", Member(Of Label)(details, "lblLicenseStatus").Text)
        Assert.Equal(Globals.GetHardwareID(), Member(Of Label)(details, "lblHardwareID").Text)
    End Sub

    <Fact>
    Public Sub TestAccountGridForm_OpensWithItsDemoTrade()
        Using form As New frmTestAccountGid()
            form.Show()
            Application.DoEvents()
            Dim openPositions = Member(Of BindingSource)(Member(Of UC_AccountGrid)(form, "UC_AccountGrid1"), "bndngOpenPositions")
            Assert.Equal(1111, DirectCast(openPositions(0), Trade).Ticket)
            Assert.Equal(1, Member(Of RadGridView)(form, "RadGridView1").Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        End Using
    End Sub

    ''' <summary>A private control or element of a screen (VB keeps WithEvents fields behind properties).</summary>
    Private Shared Function Member(Of T)(owner As Object, name As String) As T
        Return DirectCast(Field(owner, name), T)
    End Function

    ''' <summary>Clicks a ribbon element of the main window as the user does.</summary>
    Private Shared Sub Click(form As Form, name As String)
        Dim element = Member(Of Telerik.WinControls.RadItem)(form, name)
        GetType(Telerik.WinControls.RadItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(element, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        For i = 1 To 300
            Application.DoEvents()
            Try
                If condition() Then Return
            Catch ex As ArgumentOutOfRangeException
            End Try
            Threading.Thread.Sleep(50)
        Next
        Assert.True(condition())
    End Sub

End Class
