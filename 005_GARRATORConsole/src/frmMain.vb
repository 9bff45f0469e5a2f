' Declares the state of the main ribbon form as fields and constants only. This covers its
' designer controls, a log4net logger, a gateway object, the RemObjects SDK proxies and TCP
' channel for the P2P services, and the flags, friend lists and account details the form keeps.
' The class also implements the P2P server's IServerEvents interface.
Imports GARRATOR.Base
Imports GARRATOR.P2P
Imports Telerik.WinControls.UI
Imports Telerik.WinControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' WithEvents lets methods bound with Handles receive these controls' events, and rebinds them if
  ''' a field is reassigned.
  ''' </summary>
  Friend WithEvents SplitPanel1 As Telerik.WinControls.UI.SplitPanel
  Friend WithEvents SplitPanel2 As Telerik.WinControls.UI.SplitPanel
  Friend WithEvents SplitPanel3 As Telerik.WinControls.UI.SplitPanel
  Friend WithEvents SplitPanel4 As Telerik.WinControls.UI.SplitPanel
  Friend WithEvents btnHomeNews As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents btnChangeAccount As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents RadRibbonBarButtonGroup1 As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Friend WithEvents lblRibConnectedAccount As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents lblRibAccountNumber As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents lblRibBroker As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents lblRibAccountType As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents RadRibbonBarButtonGroup3 As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Friend WithEvents RadLabelElement1 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents RadLabelElement5 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents RadLabelElement6 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents RadLabelElement7 As Telerik.WinControls.UI.RadLabelElement

    ''' <summary>
    ''' Protected rather than private, so any class deriving from this form can log through the same
    ''' logger.
    ''' </summary>
    Protected Logger As log4net.ILog

    Dim mtgw As GARRATOR.Base.MT4Gateway
    Private lastSelectedTab As RibbonTab
    Private brokerErrorForm As frmBrokerError
    Private mandateForm As frmMandateNew
    Private disconnectedForm As frmDisconnected

    ''' <summary>
    ''' The proxies and the channel are Nothing until assigned, so calls made through them before
    ''' setup throw NullReferenceException.
    ''' </summary>
    Dim P2PServer As GARRATOR.P2P.Server.P2P_PublicationService_AsyncProxy
    Dim ServerOnline As Server.GARRATOR_P2PService_AsyncProxy
    Dim ServerLogin As Server.LoginService_AsyncProxy
    Dim chanObject As RemObjects.SDK.IpSuperTcpClientChannel

#Region "RemObjects SDK Dependencies"
    Private BinMessage1 As RemObjects.SDK.BinMessage
#End Region

#Region "variables"
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so handlers that touch controls must marshal to the UI thread.
    ''' </summary>
    Dim launchTimer As System.Timers.Timer

    ''' <summary>
    ''' Boolean fields start as False.
    ''' </summary>
    Dim blnClosingAllPositions As Boolean
    Dim blnUseDefaultSL As Boolean
    Dim blnUseDefaultTP As Boolean

    Dim blnServerConnectionWarningShowing As Boolean

    Dim iSelectedTabIndex As Integer

    Dim blnClickLogout As Boolean

    ''' <summary>
    ''' These arrays start as Nothing rather than empty, so code that loops over them must check for
    ''' Nothing first.
    ''' </summary>
    Dim onlineFriends As Server.PeerUser()
    Dim onlineFriendsReq As Server.PeerUser()
    Dim offlineFriends As Server.PeerUser()

    Dim hasLoaded As Boolean
    Dim GARRATOROnline As Boolean

    ''' <summary>
    ''' Nothing until a List is constructed.
    ''' </summary>
    Dim aIDs As List(Of String)
    Dim olvSelectedFriends As Server.PeerUser

    Dim savedOCO As Boolean
    Dim savedMandate As Boolean
    Dim savedViewMode As Boolean

  ''' <summary>
  ''' These public fields can be read and overwritten by any code that holds the form; they start as
  ''' Nothing, 0 or False.
  ''' </summary>
  Public CurrentBroker As String
  Public CurrentBalance As Double
  Public UseCurrentBalance As Boolean
  Public CurrentAccountCurrency As String
  Public CurrentAccountNumber As Integer
  Public CurrentAccountType As String
  Public CurrentAccountIsDemo As Boolean

#End Region

#Region "URL Declarations"

  ''' <summary>
  ''' Constants are fixed at compile time, so changing an address needs a rebuild.
  ''' </summary>
  Private Const mGARRATORMarketDataVideosURL As String = "http://www.vendor.example/Videos/"
  Private Const mGARRATORMarketDataURL As String = "http://my.vendor.example/"
  Private Const mMarketplaceURL As String = "http://www.store.example/algorithms/"

#End Region

    ''' <summary>
    ''' Public and Nothing until assigned.
    ''' </summary>
    Public myDelegate As ShowDisconnectedForm
    Public myDelegate1 As HideDisconnectedForm
    Private selectInstanceForm As FrmSelectInstance

End Class
