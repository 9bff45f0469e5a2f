' Declares the main form's ribbon groups, buttons, check boxes, radio buttons, P2P tree view,
' buddy context menu and broadcast controls as WithEvents fields, so methods of frmMain can
' respond to their events through Handles clauses. Assigning a new control to any of these fields
' moves its Handles bindings to that new instance.
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
Imports GARRATOR.Base.Utils
Imports GARRATOR.Base.Utils.ConvertUtils
Imports GARRATOR.Base.Collections
Imports GARRATOR.Base.Message
Imports GARRATOR.Base
Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server
Imports System.Data.Linq

Partial Public Class frmMain
    Inherits RadForm
    Implements IServerEvents

    ''' <summary>
    ''' These fields are only declared here and stay Nothing until assigned, so their Handles
    ''' bindings take effect only after assignment.
    ''' </summary>
    Private WithEvents btnClearLog As RadImageButtonElement
    Private WithEvents groupTradeManagerDefaultManager As RadRibbonBarGroup
    Private WithEvents ddbManagerName As RadDropDownButtonElement
    Private WithEvents chkUseDefaultManagerManualTrades As RadCheckBoxElement
    Private WithEvents chkUseDefaultManagerAutoTrades As RadCheckBoxElement
    Private WithEvents groupSettingsAdvanced As RadRibbonBarGroup
    Private WithEvents btnAdvancedSettings As RadButtonElement
    Private WithEvents groupHelpLicense As RadRibbonBarGroup
    Private WithEvents ribtabMYMYFX As RibbonTab
    Private WithEvents btnLicense As RadButtonElement
    Private WithEvents groupViewMode As RadRibbonBarGroup
    Private WithEvents rdoFlags As RadRadioButtonElement
    Private WithEvents rdoText As RadRadioButtonElement
    Private WithEvents treeP2P As RadTreeView
    Private WithEvents mnuBuddy As RadContextMenu
    Private WithEvents mnuBuddySendMessage As RadMenuItem
    Private WithEvents mnuP2PRemoveBuddy As RadMenuItem
    Private WithEvents btnAddBuddy As RadButton
    Private WithEvents btnSendBroadcast As RadButton
    Private WithEvents txtBroadcastMessage As RadTextBox
    Private WithEvents groupSettingsGARRATORFriends As RadRibbonBarGroup
End Class
