Imports GARRATOR.Base
Imports Telerik.WinControls.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose call; on the finalizer
            ' path disposing is False and they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes the binding sources created with it in
                ' InitializeComponent, so they need no separate cleanup.
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base control is still disposed even if disposing the
            ' component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses, so renaming any of these fields
    ''' breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents RG_OpenPositions As Telerik.WinControls.UI.RadGridView
    ''' <summary>
    ''' Holds five items, from open price through remove stop loss; unlike radctxAccountHistory,
    ''' InitializeComponent assigns it to no grid's ContextMenuStrip.
    ''' </summary>
    Friend WithEvents RadCtxStopLoss As Telerik.WinControls.UI.RadContextMenu
    ''' <summary>
    ''' Has four items, with no counterpart to the stop-loss menu's From current price option.
    ''' </summary>
    Friend WithEvents RadCtxTakeProfit As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents RadMnuSLFromOpen As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLFromCurrent As Telerik.WinControls.UI.RadMenuItem
    ''' <summary>
    ''' Despite its name, its caption is From open price; it is the take-profit counterpart of
    ''' RadMnuSLFromOpen.
    ''' </summary>
    Friend WithEvents RadMnuTP_Pip As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLDirectPrice As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuTP_DirectPrice As Telerik.WinControls.UI.RadMenuItem
    ''' <summary>
    ''' Fills the Net Position page; like each grid set up in InitializeComponent it is docked,
    ''' read-only and has no new-row line.
    ''' </summary>
    Friend WithEvents RG_SymbolSummary As Telerik.WinControls.UI.RadGridView
    Friend WithEvents bndgSymbolSummary As System.Windows.Forms.BindingSource
    Friend WithEvents bndngOpenPositions As System.Windows.Forms.BindingSource
    ''' <summary>
    ''' Fills the OCO page, with the same docked, read-only setup as the other three grids.
    ''' </summary>
    Friend WithEvents RadGridView1 As Telerik.WinControls.UI.RadGridView
    Friend WithEvents bndgOCO As System.Windows.Forms.BindingSource
    Friend WithEvents RadMnuSLRemove As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents radmnuRemoveTP As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLSpecifyPips As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuTPSpecifyPips As Telerik.WinControls.UI.RadMenuItem
    ''' <summary>
    ''' Right-clicking this grid opens radctxAccountHistory's drop-down, whose only item is Purge
    ''' trade history.
    ''' </summary>
    Friend WithEvents gvAccountHistory As Telerik.WinControls.UI.RadGridView
    Friend WithEvents radctxAccountHistory As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents mnuPurgeTradeHistory As Telerik.WinControls.UI.RadMenuItem
    ''' <summary>
    ''' Placed at a fixed point on the Controls page, with RadButton2 32 pixels below it (y 8 versus
    ''' 40); neither button is docked.
    ''' </summary>
    Friend WithEvents RadButton1 As Telerik.WinControls.UI.RadButton
    ''' <summary>
    ''' Pages appear in the order Open Positions, Net Position, OCO, Account History, Controls; it
    ''' fills the user control, which starts at 800 by 300.
    ''' </summary>
    Friend WithEvents tabstripMain As Telerik.WinControls.UI.RadPageView
    Friend WithEvents pageOpenPositions As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageNetPosition As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageOCO As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageAccountHistory As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageControls As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents RadCtxDefault As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents RadButton2 As Telerik.WinControls.UI.RadButton
    ' Columns of RG_OpenPositions that the row commands and the context menus test; SetupGrid
    ' builds them.
    Friend colStopLoss, colTakeProfit As Telerik.WinControls.UI.GridViewDataColumn
    Friend colBreakEven, colSetTPSL, colClose, colPartialClose, colTradeManager As Telerik.WinControls.UI.GridViewCommandColumn
    ''' <summary>
    ''' These are not declared WithEvents, so no Handles clause can bind to them and handlers need
    ''' AddHandler; they are still created in the components container.
    ''' </summary>
    Friend radContextMenu_EditAddRemRights, radContextMenu_Enabled, radContextMenu_Group As Telerik.WinControls.UI.RadContextMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tabstripMain = New Telerik.WinControls.UI.RadPageView()
        Me.pageOpenPositions = New Telerik.WinControls.UI.RadPageViewPage()
        Me.pageNetPosition = New Telerik.WinControls.UI.RadPageViewPage()
        Me.pageOCO = New Telerik.WinControls.UI.RadPageViewPage()
        Me.pageAccountHistory = New Telerik.WinControls.UI.RadPageViewPage()
        Me.pageControls = New Telerik.WinControls.UI.RadPageViewPage()
        Me.RG_OpenPositions = New Telerik.WinControls.UI.RadGridView()
        Me.RG_SymbolSummary = New Telerik.WinControls.UI.RadGridView()
        Me.RadGridView1 = New Telerik.WinControls.UI.RadGridView()
        Me.gvAccountHistory = New Telerik.WinControls.UI.RadGridView()
        Me.bndngOpenPositions = New System.Windows.Forms.BindingSource(Me.components)
        Me.bndgSymbolSummary = New System.Windows.Forms.BindingSource(Me.components)
        Me.bndgOCO = New System.Windows.Forms.BindingSource(Me.components)
        Me.RadCtxStopLoss = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.RadCtxTakeProfit = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.RadCtxDefault = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.radctxAccountHistory = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.radContextMenu_EditAddRemRights = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.radContextMenu_Enabled = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.radContextMenu_Group = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.RadMnuSLFromOpen = New Telerik.WinControls.UI.RadMenuItem("From open price")
        Me.RadMnuSLFromCurrent = New Telerik.WinControls.UI.RadMenuItem("From current price")
        Me.RadMnuSLDirectPrice = New Telerik.WinControls.UI.RadMenuItem("Direct price...")
        Me.RadMnuSLSpecifyPips = New Telerik.WinControls.UI.RadMenuItem("Specify pips...")
        Me.RadMnuSLRemove = New Telerik.WinControls.UI.RadMenuItem("Remove stop loss")
        Me.RadMnuTP_Pip = New Telerik.WinControls.UI.RadMenuItem("From open price")
        Me.RadMnuTP_DirectPrice = New Telerik.WinControls.UI.RadMenuItem("Direct price...")
        Me.RadMnuTPSpecifyPips = New Telerik.WinControls.UI.RadMenuItem("Specify pips...")
        Me.radmnuRemoveTP = New Telerik.WinControls.UI.RadMenuItem("Remove take profit")
        Me.mnuPurgeTradeHistory = New Telerik.WinControls.UI.RadMenuItem("Purge trade history")
        Me.RadButton1 = New Telerik.WinControls.UI.RadButton()
        Me.RadButton2 = New Telerik.WinControls.UI.RadButton()
        Me.RadCtxStopLoss.Items.AddRange(Me.RadMnuSLFromOpen, Me.RadMnuSLFromCurrent, Me.RadMnuSLDirectPrice, Me.RadMnuSLSpecifyPips, Me.RadMnuSLRemove)
        Me.RadCtxTakeProfit.Items.AddRange(Me.RadMnuTP_Pip, Me.RadMnuTP_DirectPrice, Me.RadMnuTPSpecifyPips, Me.radmnuRemoveTP)
        Me.radctxAccountHistory.Items.Add(Me.mnuPurgeTradeHistory)
        For Each grid As Telerik.WinControls.UI.RadGridView In New Telerik.WinControls.UI.RadGridView() {Me.RG_OpenPositions, Me.RG_SymbolSummary, Me.RadGridView1, Me.gvAccountHistory}
            grid.Dock = System.Windows.Forms.DockStyle.Fill
            grid.ReadOnly = True
            grid.MasterTemplate.AllowAddNewRow = False
        Next
        Me.gvAccountHistory.ContextMenuStrip = Me.radctxAccountHistory.DropDown
        Me.pageOpenPositions.Text = "Open Positions"
        Me.pageOpenPositions.Controls.Add(Me.RG_OpenPositions)
        Me.pageNetPosition.Text = "Net Position"
        Me.pageNetPosition.Controls.Add(Me.RG_SymbolSummary)
        Me.pageOCO.Text = "OCO"
        Me.pageOCO.Controls.Add(Me.RadGridView1)
        Me.pageAccountHistory.Text = "Account History"
        Me.pageAccountHistory.Controls.Add(Me.gvAccountHistory)
        Me.pageControls.Text = "Controls"
        Me.RadButton1.Location = New System.Drawing.Point(8, 8)
        Me.RadButton1.Text = "RadButton1"
        Me.RadButton2.Location = New System.Drawing.Point(8, 40)
        Me.RadButton2.Text = "RadButton2"
        Me.pageControls.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadButton1, Me.RadButton2})
        Me.tabstripMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabstripMain.Pages.AddRange(New System.Windows.Forms.TabPage() {Me.pageOpenPositions, Me.pageNetPosition, Me.pageOCO, Me.pageAccountHistory, Me.pageControls})
        Me.Controls.Add(Me.tabstripMain)
        Me.Name = "UC_AccountGrid"
        Me.Size = New System.Drawing.Size(800, 300)
    End Sub

    ''' <summary>
    ''' Starts False, as Boolean fields do, until code sets it.
    ''' </summary>
    Private isDBGridVisible As Boolean

    ''' <summary>
    ''' With the default comparer, lookups follow TicketsBySymbolList's own Equals and GetHashCode.
    ''' </summary>
    Private PriceCommandCellDictionary As Dictionary(Of TicketsBySymbolList, GridCommandCellElement)

    ''' <summary>
    ''' RaiseEvent on these events does nothing when no handler is attached.
    ''' </summary>
    Event LogEvent As LogItemEntityEventHandler

End Class
