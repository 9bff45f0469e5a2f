' Handles the main form's peer-to-peer friends features: server callbacks for friend requests and
' online status, the dialogs for adding or removing a buddy, and the confirmation dialogs that
' open a trade from a received signal or send one out. Each dialog flow opens a form, attaches a
' FormClosing handler, and later reads the form's DialogResult and Tag in that handler. The
' handlers for the friend-request and add-buddy forms then detach themselves. Callbacks that can
' arrive off the UI thread re-invoke themselves through Invoke before touching controls. A
' right-click on the friends tree stores the clicked peer, which the remove-buddy menu then uses.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server
Imports GARRATOR.LanguageFile
Imports System.Net.Sockets

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements IServerEvents

#Region " Private members "

    Private _client As GARRATOR_P2PService_AsyncProxy
    ''' <summary>
    ''' Set the first time StartP2PServices runs; while it is True, later calls skip the start
    ''' block.
    ''' </summary>
    Dim _tradingstarted As Boolean
    ''' <summary>
    ''' Written on a right-click in the friends tree. It stays Nothing when the clicked node's Tag
    ''' is not a PeerUser.
    ''' </summary>
    Private _treeSelectedUserPeer As PeerUser

#End Region

#Region " Online Book - Receipt Trade Signal "
    ''' <summary>
    ''' FormClosing handler for frmP2PNewTrade: the sender arrives as e. An order is built from the
    ''' dialog's fields only when it closed with Yes.
    ''' </summary>
    Private Sub frmP2PNewTrade_Closing(ByVal e As Object, ByVal p As System.Windows.Forms.FormClosingEventArgs)

        ' With the friends feature off, closing the dialog places no order.
        If Not Settings.Instance.GARRATORFriendsEnabled Then
            Return
        End If

        Try
            If CType(e, frmP2PNewTrade).DialogResult = DialogResult.Yes Then
                Dim _order As New Order

                With _order
                    ' The dialog's Tag carries the signal ID. A Tag that cannot convert to
                    ' UInteger throws, and the catch below logs it, so no order is placed.
                    .P2PSignalID = CUInt(CType(e, frmP2PNewTrade).Tag)
                    .Symbol = CType(e, frmP2PNewTrade).txtSymbol.Text
                    .OrderComment = CType(e, frmP2PNewTrade).txtComments.Text

                    ' The text boxes' strings are assigned as typed, which leaves any conversion
                    ' to the Order fields' types.
                    .TPPrice = CType(e, frmP2PNewTrade).txtTP.Text
                    .SLPrice = CType(e, frmP2PNewTrade).txtSL.Text
                    .Lots = CType(e, frmP2PNewTrade).txtQuantity.Text

                    ' The combo text is compared with the localized labels in Messages, so picking
                    ' the PENDING_SELLSTOP label gives SELLSTOP. Text that matches no label leaves
                    ' TradeType at its default.
                    Select Case CType(e, frmP2PNewTrade).cmbTradeType.Text
                        Case GARRATOR.LanguageFile.Messages.[Long]
                            .TradeType = MetaTraderApi.Op.BUY
                        Case GARRATOR.LanguageFile.Messages.[Short]
                            .TradeType = MetaTraderApi.Op.SELL
                        Case GARRATOR.LanguageFile.Messages.PENDING_BUYLIMIT
                            .TradeType = MetaTraderApi.Op.BUYLIMIT
                        Case GARRATOR.LanguageFile.Messages.PENDING_SELLLIMIT
                            .TradeType = MetaTraderApi.Op.SELLLIMIT
                        Case GARRATOR.LanguageFile.Messages.PENDING_BUYSTOP
                            .TradeType = MetaTraderApi.Op.BUYSTOP
                        Case GARRATOR.LanguageFile.Messages.PENDING_SELLSTOP
                            .TradeType = MetaTraderApi.Op.SELLSTOP
                    End Select
                End With

                ' The order is placed only after every field is set, so any exception above places
                ' nothing. The session reports the followed signal once the trade is open.
                RootManager.Instance.DataManager.OpenOrder(_order)
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
#End Region

#Region " P2P Server "
    Public Sub ReceiptTradeSignal(ByVal UserTradeID As Long, ByVal Status As Long) Implements IServerEvents.ReceiptTradeSignal

        Try

        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Server callback that shows a friend request. It may run on a non-UI thread, so it first
    ''' calls itself again on the UI thread.
    ''' </summary>
    Public Sub FriendRequest(ByVal Username As String, _
                             ByVal FriendEmail As String, _
                             ByVal Message As String, _
                             ByVal UserPeerID As Integer) Implements IServerEvents.FriendRequest

        Dim _friendRequest As frmP2PFriendRequest

        If Not Settings.Instance.GARRATORFriendsEnabled Then
            Return
        End If

        Try
            If Me.InvokeRequired Then
                Dim d As New FriendRequest_Delegate(AddressOf FriendRequest)
                ' Invoke is synchronous: the calling thread waits until the nested call on the UI
                ' thread has shown the form.
                Me.Invoke(d, Username, FriendEmail, Message, CInt(UserPeerID))
                Return
            End If

            _friendRequest = New frmP2PFriendRequest

            'Store the PeerID in the object 
            _friendRequest.UserPeerID = UserPeerID

            _friendRequest.Email = FriendEmail

            ' The handler is attached before Show, so the user's answer is caught when the form
            ' closes. Show is non-modal, so this callback returns at once.
            AddHandler _friendRequest.FormClosing, New FormClosingEventHandler(AddressOf ConfirmFriendRequest_Closing)

            _friendRequest.Show()
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps the dialog answer to a status code: Yes gives 1 and No gives 2. Any other DialogResult
    ''' leaves 0.
    ''' </summary>
    Private Sub ConfirmFriendRequest_Closing(ByVal e As Object, ByVal p As System.Windows.Forms.FormClosingEventArgs)
        Dim _friendRequest As frmP2PFriendRequest
        Dim uStatus As Integer

        Try
            If TypeOf (e) Is frmP2PFriendRequest Then
                _friendRequest = CType(e, frmP2PFriendRequest)
                Select Case _friendRequest.DialogResult
                    Case DialogResult.Yes
                        uStatus = 1
                    Case DialogResult.No
                        uStatus = 2
                End Select

                ' The answer goes back to the server (AcceptFriend); a form closed without one
                ' sends nothing.
                If uStatus <> 0 Then
                    MyRemoteSender.BeginAcceptFriend(_friendRequest.UserPeerID, Settings.Instance.Username, uStatus, Nothing, Nothing)
                End If

                ' Detaching the handler stops it from being held by, or run again for, this form
                ' instance.
                RemoveHandler CType(e, frmP2PFriendRequest).FormClosing, AddressOf ConfirmFriendRequest_Closing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marks a friend node online (1) or offline (0) and shows a tray balloon. Any other state
    ''' value leaves the node unchanged but still ends the search.
    ''' </summary>
    Private Sub UpdateTreeUserStatus(ByVal key As String, ByVal userState As Integer)
        Dim trnFriends As RadTreeNode
        Dim isFound = False

        If Not Settings.Instance.GARRATORFriendsEnabled Then
            Return
        End If

        Try

            If Me.InvokeRequired Then
                Dim d As New UpdateTreeUserStatus_Delegate(AddressOf UpdateTreeUserStatus)
                Me.Invoke(d, key, userState)
                Return
            End If

            ' Friends are read from the first root node's children and matched on node Name. An
            ' empty tree throws here, and the exception is logged.
            For Each trnFriends In treeP2P.Nodes(0).Nodes
                If trnFriends.Name = key Then
                    isFound = True
                    If userState = 0 Then
                        ChangeTreeUserStatus(trnFriends, 0)
                        nfiGARRATOR.ShowBalloonTip(10000, "Friends", key & " is offline", ToolTipIcon.Info)
                    ElseIf userState = 1 Then
                        nfiGARRATOR.ShowBalloonTip(10000, "Friends", key & " is online", ToolTipIcon.Info)
                        ChangeTreeUserStatus(trnFriends, 1)
                    End If

                    Exit For
                End If
            Next

            If Not isFound Then
                ' A key that matches no node, for example a friend added since the list was built,
                ' triggers a reload of the friends list instead.
                FriendsInformationList()
            End If

            ' Runs whether or not a node matched, so the tree is reapplied after either path.
            ApplyRadTreeViewFriendsList(treeP2P)
        Catch ex As Exception
            Log.Instance.LogError(ex, "UpdateTreeUserStatus", String.Format("{0} {1}", key, userState))
        End Try
    End Sub

    Private Sub radTreeViewFriends_MouseDown(ByVal e As Object, p As Telerik.WinControls.UI.RadTreeViewMouseEventArgs) Handles treeP2P.MouseDown
        ' MouseButtons is the shared Control property, so this reads the button state at the
        ' moment of the event.
        If MouseButtons = MouseButtons.Right Then
            _treeSelectedUserPeer = TryCast(p.Node.Tag, GARRATOR.P2P.Server.PeerUser)
        End If
    End Sub

    ''' <summary>
    ''' Sends the removal for the peer captured at the last right-click. If none was captured,
    ''' reading PeerID throws, the exception is swallowed, and nothing is sent.
    ''' </summary>
    Private Sub RemoveFromBuddyListToolStripMenuItem_Click(ByVal e As Object, ByVal p As System.EventArgs) Handles mnuP2PRemoveBuddy.Click
        Try
            MyRemoteSender.BeginRemoveFriend(Settings.Instance.Username, _treeSelectedUserPeer.PeerID, Nothing, Nothing)
        Catch ex As Exception
        End Try
    End Sub

#Region " RemoveBuddy "
    ''' <summary>
    ''' Async completion callback for the removal. It moves onto the UI thread when it is called
    ''' from another thread.
    ''' </summary>
    Private Sub RemoveBuddy_Completed(ByVal p As System.IAsyncResult)
        Try
            If Me.InvokeRequired Then
                Dim d As New RemoveBuddy_Completed_Delegate(AddressOf RemoveBuddy_Completed)
                ' Packs the IAsyncResult as the single argument the delegate expects.
                Dim result() As Object = {p}
                Me.Invoke(d, result)
                Return
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
#End Region

#Region " Add New Buddy "
    ''' <summary>
    ''' Show frmAddBuddy allowing to fill information
    ''' </summary>
    Private Sub AddNewBuddy(ByVal e As Object, ByVal p As System.EventArgs) Handles btnAddBuddy.Click
        Dim AddBuddy As frmAddBuddy

        Try

            AddBuddy = New frmAddBuddy
            AddHandler AddBuddy.FormClosing, New FormClosingEventHandler(AddressOf AddBuddy_Closing)

            ' Passing Me makes the main form the owner of the add-buddy form.
            AddBuddy.Show(Me)
        Catch ex As Exception

            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' on closing frmAddBuddy check the DialogResult to add the buddy
    ''' </summary>
    Protected Sub AddBuddy_Closing(ByVal sender As Object, ByVal e As Windows.Forms.FormClosingEventArgs)

        ' The Tag of the closing form is expected to hold a BuddyEmail. On Yes, its FriendUser is
        ' sent with the local username as a peer request.
        Try
            If TypeOf (sender) Is frmAddBuddy Then
                If CType(sender, frmAddBuddy).DialogResult = DialogResult.Yes Then
                    ' The inner Try logs a failed send. The outer code still goes on to detach the
                    ' handler.
                    Try
                        MyRemoteSender.BeginRequestPeer(Settings.Instance.Username, DirectCast(CType(sender, frmAddBuddy).Tag, GARRATOR.P2P.BuddyEmail).FriendUser, Nothing, Nothing)

                    Catch ex As Exception
                        Log.Instance.LogError(ex, "", "")
                    End Try
                End If
                RemoveHandler CType(sender, frmAddBuddy).FormClosing, AddressOf AddBuddy_Closing
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' On Yes, sends the open signal for the Trade carried in the confirmation form's Tag.
    ''' </summary>
    Private Sub SendSignal_Closing(ByVal e As Object, ByVal p As System.Windows.Forms.FormClosingEventArgs)
        Try
            If TypeOf (e) Is frmP2PConfirmSend Then
                If CType(e, frmP2PConfirmSend).DialogResult = DialogResult.Yes Then
                    sendOpenSignal(CType(CType(e, frmP2PConfirmSend).Tag, Trade))
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

#Region " P2P Services "
    ''' <summary>
    ''' Runs only with the friends feature on and only while trading has not started. In each step,
    ''' socket and channel exceptions are ignored and other exceptions are logged. Either way, the
    ''' steps after it and the menu update still run.
    ''' </summary>
    Private Sub StartP2PServices()

        If Not Settings.Instance.GARRATORFriendsEnabled Then
            Return
        End If

        Try
            If Not _tradingstarted Then
                _tradingstarted = True

                Try

                Catch ex As SocketException
                Catch ex As RemObjects.SDK.SuperChannelException
                Catch ex As Exception
                    Log.Instance.LogError(ex, "", "")
                End Try

                Try

                Catch ex As SocketException
                Catch ex As RemObjects.SDK.SuperChannelException
                Catch ex As Exception
                    Log.Instance.LogError(ex, "", "")
                End Try

                Try

                Catch ex As SocketException
                Catch ex As RemObjects.SDK.SuperChannelException
                Catch ex As Exception
                    Log.Instance.LogError(ex, "", "")
                End Try

                UpdateP2PMenus()
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Has the same layout as StartP2PServices, but it does not check or reset _tradingstarted. The
    ''' menus are refreshed after the steps.
    ''' </summary>
    Private Sub StopP2PServices()

        If Not Settings.Instance.GARRATORFriendsEnabled Then
            Return
        End If

        Try
            Try

            Catch ex As SocketException
            Catch ex As RemObjects.SDK.SuperChannelException
            Catch ex As Exception
                Log.Instance.LogError(ex, "", "")
            End Try

            Try

            Catch ex As SocketException
            Catch ex As RemObjects.SDK.SuperChannelException
            Catch ex As Exception
                Log.Instance.LogError(ex, "", "")
            End Try

            Try

            Catch ex As SocketException
            Catch ex As RemObjects.SDK.SuperChannelException
            Catch ex As Exception
                Log.Instance.LogError(ex, "", "")
            End Try

            UpdateP2PMenus()
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
#End Region

#End Region

End Class
