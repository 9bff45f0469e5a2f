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
    Friend WithEvents RadCtxStopLoss As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents RadCtxTakeProfit As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents RadMnuSLFromOpen As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLFromCurrent As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuTP_Pip As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLDirectPrice As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuTP_DirectPrice As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RG_SymbolSummary As Telerik.WinControls.UI.RadGridView
    Friend WithEvents bndgSymbolSummary As System.Windows.Forms.BindingSource
    Friend WithEvents bndngOpenPositions As System.Windows.Forms.BindingSource
    Friend WithEvents RadGridView1 As Telerik.WinControls.UI.RadGridView
    Friend WithEvents bndgOCO As System.Windows.Forms.BindingSource
    Friend WithEvents RadMnuSLRemove As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents radmnuRemoveTP As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuSLSpecifyPips As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadMnuTPSpecifyPips As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents gvAccountHistory As Telerik.WinControls.UI.RadGridView
    Friend WithEvents radctxAccountHistory As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents mnuPurgeTradeHistory As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadButton1 As Telerik.WinControls.UI.RadButton
    Friend WithEvents tabstripMain As Telerik.WinControls.UI.RadPageView
    Friend WithEvents pageOpenPositions As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageNetPosition As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageOCO As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageAccountHistory As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents pageControls As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents RadCtxDefault As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents RadButton2 As Telerik.WinControls.UI.RadButton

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
