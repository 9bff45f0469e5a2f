' Form that binds one trade list, seeded with a single buy ticket, to three grids, and shows a
' message box whenever a context menu opens on its own grid.
Imports Telerik.WinControls.UI
Public Class frmTestAccountGid

    Private WithEvents _OpenTickets As Base.TradeList
    Private Sub frmTestAccountGid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Created before any binding so all three data sources are assigned this same instance.
        _OpenTickets = New Base.TradeList
        UC_AccountGrid1.bndngOpenPositions.DataSource = _OpenTickets
        _OpenTickets.Add(1111, "GBP/USD", "ORIGINAL CONTRACT", MetaTraderApi.Op.BUY)

        RadGridView1.DataSource = _OpenTickets
        UcTest1.RadGridView1.DataSource = _OpenTickets
    End Sub

    Private Sub RadGridView1_ContextMenuOpening(ByVal sender As System.Object, ByVal e As Telerik.WinControls.UI.ContextMenuOpeningEventArgs) Handles RadGridView1.ContextMenuOpening

        ' Runs each time the grid's context menu is about to open.
        MsgBox("Demo")
    End Sub
End Class
