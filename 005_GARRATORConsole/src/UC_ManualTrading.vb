' Shows one UC_ManuTrader panel per symbol in a grid, feeds each panel live bid, ask and spread
' values from a TickFeeder, and passes on orders the panels open as the PlaceOrder event. Start
' builds the panels from Symbols, lays them out and then starts the feeder. Stop cancels the
' feeder, and ShutDown also detaches the handlers. Feeder events may arrive on another thread, so
' they are marshalled to the UI thread with BeginInvoke before any panel is touched. A right-click
' menu sets how many panels go in one row, stores that in the shared settings and redoes the
' layout.
Imports GARRATOR.Base
Imports MetaTraderApi
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.Windows.Forms

Public Class UC_ManualTrading
	Inherits UserControl


#Region " Members "

	Private _Symbols As List(Of String)
	Private _Feeder As TickFeeder
	Private _MetaTrader As MetaTraderApi.MetaTrader
	Private _UseOneClickTrading As Boolean

	Private _MaxHorizontalColumns As Integer

	''' <summary>
	''' Start sets this before the panels are built, and only Stop clears it, so a second Start
	''' while it is set does nothing.
	''' </summary>
	Private _IsRunning As Boolean

	''' <summary>
	''' InitControls fills this list in Symbols order, and both the layout positions and the tick
	''' routing go by it.
	''' </summary>
	Private _TraderList As New List(Of UC_ManuTrader)

#End Region

#Region " Events "

	Public Event ErrorOccurred(ByVal Ex As Exception, ByVal Location As String)
	Public Event PlaceOrder(ByVal NewOrder As Order)

	Public Delegate Sub Start_Delegate()

#End Region

#Region " Properties "

	Public Property UseOneClickTrading() As Boolean
		Get
			Return Me._UseOneClickTrading
		End Get
		Set(ByVal value As Boolean)
			' Existing panels get the new mode at once. Panels built later take it from this field
			' in InitControls.
			Me._UseOneClickTrading = value


			For Each item As UC_ManuTrader In _TraderList
				item.EnableOneClickTrading = value
			Next


		End Set
	End Property
	Public Property MetaTrader() As MetaTraderApi.MetaTrader
		Get
			Return Me._MetaTrader
		End Get
		Set(ByVal value As MetaTraderApi.MetaTrader)
			Me._MetaTrader = value
		End Set
	End Property

	Public Property IsRunning() As Boolean
		Get
			Return Me._IsRunning
		End Get
		Set(ByVal value As Boolean)
			Me._IsRunning = value
		End Set
	End Property

#End Region

#Region " Constructor "

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.BuildContextMenu()

    End Sub

#End Region

#Region " Methods "

    Public Sub Pause()
        Try

            ' Only the feeder is cancelled. The reference and IsRunning stay, so a later Start
            ' exits at its guard without restarting the feed.
            Me._Feeder.Cancel()
        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.Pause", "")
        End Try
    End Sub
    Public Sub Enable()
        Try
            Dim Trader As UC_ManuTrader
            For Each Trader In Me._TraderList
                Trader.Enable1()
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.Enable", "")
        End Try
    End Sub
    Public Sub Disable()
        Try
            Dim Trader As UC_ManuTrader
            For Each Trader In Me._TraderList
                Trader.Disable1()
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.Disable", "")
        End Try
    End Sub
    Public Sub SetupViewMode()
        Try
            Me.ResizeControls()

            For Each Trader As UC_ManuTrader In Me._TraderList
                Trader.SetupViewMode()
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.SetupViewMode", "")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Stop, this detaches the feeder and panel handlers before cancelling, but it leaves
    ''' _Feeder and IsRunning as they are.
    ''' </summary>
    Public Sub ShutDown()

        Try
            'Abmelden
            If Not IsNothing(Me._Feeder) Then
                RemoveHandler Me._Feeder.Tick, AddressOf Feeder_Tick
                RemoveHandler Me._Feeder.ErrorOccurred, AddressOf Feeder_ErrorOccurred
            End If

            Dim Trader As UC_ManuTrader
            For Each Trader In Me._TraderList
                RemoveHandler Trader.OpenNewPosition, AddressOf Trader_OpenNewPosition
            Next

            If Not Me._Feeder Is Nothing Then
                Me._Feeder.Cancel()
            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.ShutDown", "")
        End Try
    End Sub

    Public Sub ResetDefaultLotSize(ByVal LotSize As Double)
        Try
            For Each Trader As UC_ManuTrader In Me._TraderList
                ' This overwrites whatever lot size the user has typed into each panel.
                Trader.txtLotSize.Text = LotSize.ToString
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "UC_Trading.ResetDefaultLotSize", "")
        End Try
    End Sub
	Public Sub Start()
		Try

			' When called off the UI thread, Start queues itself with BeginInvoke and returns
			' before the work has run.
			If Me.InvokeRequired Then
				Me.BeginInvoke(New Start_Delegate(AddressOf Start))
				Exit Sub
			End If

			If Me._IsRunning Then
				Exit Sub
			End If

			' The flag is set before the slow steps, so a repeated call stops at the guard above.
			Me._IsRunning = True

			' Order matters here: the panels must exist before SetupViewMode lays them out and
			' before the feeder starts routing ticks to them.
			Me.InitControls()

			Me.SetupViewMode()

			'Feeder starten
			Me.InitFeeder()


		Catch ex As Exception
			Log.Instance.LogError(ex, "UC_Trading.Start", "")
		End Try
	End Sub

	Private Sub InitControls()
		Try
			' Old panels are taken off the control and the list is emptied, so repeated starts do
			' not stack panels.
			For Each ctrl As Control In Me._TraderList
				Me.Controls.Remove(ctrl)
			Next

			Me._TraderList.Clear()

			Dim item As UC_ManuTrader
			' With no Symbols the control stays empty.
			If Not Me._Symbols Is Nothing Then
				For Each Symbol As String In Me._Symbols
					item = New UC_ManuTrader(Symbol, GARRATOR.Base.Settings.Instance.DefaultOneClickLotSize)
					item.EnableOneClickTrading = Me._UseOneClickTrading
					AddHandler item.OpenNewPosition, AddressOf Trader_OpenNewPosition
					Me.Controls.Add(item)
					Me._TraderList.Add(item)
				Next
			End If
		Catch ex As Exception
			Log.Instance.LogError(ex, "UC_Trading.InitControls", "")
		End Try
	End Sub

	Public Sub [Stop]()
		Try
			Me._IsRunning = False

			If Not Me._Feeder Is Nothing Then
				Me._Feeder.Cancel()
				Me._Feeder = Nothing
			End If
		Catch ex As Exception
			Log.Instance.LogError(ex, "UC_Trading.Stop", "")
		End Try
	End Sub

	Private Sub InitFeeder()
		Try
			Me._Feeder = Nothing


			' The feeder takes the symbol list as it is now. Later changes to Symbols need Stop
			' and Start.
			' The owner may hand in a terminal; otherwise the running session's one is used.
			If Me._MetaTrader Is Nothing Then Me._MetaTrader = RootManager.Instance.DataManager.MetaTrader
			Me._Feeder = New TickFeeder(Me._MetaTrader, Me._Symbols)

			' Removing each handler before adding it keeps it attached at most once.
			RemoveHandler Me._Feeder.Tick, AddressOf Feeder_Tick
			RemoveHandler Me._Feeder.ErrorOccurred, AddressOf Feeder_ErrorOccurred
			AddHandler Me._Feeder.Tick, AddressOf Feeder_Tick
			AddHandler Me._Feeder.ErrorOccurred, AddressOf Feeder_ErrorOccurred

			Me._Feeder.Start()
		Catch ex As Exception
			Log.Instance.LogError(ex, "UC_Trading.InitFeeder", "")
		End Try
	End Sub

	Private Sub Trader_OpenNewPosition(ByVal e As GARRATOR.Base.Order)
		RaiseEvent PlaceOrder(e)
	End Sub
#End Region

#Region " Eigenschaften "
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	<System.ComponentModel.Browsable(False)> _
  Public Property Symbols() As List(Of String)
		Get
			Return Me._Symbols
		End Get
		Set(ByVal value As List(Of String))
			Me._Symbols = value
		End Set
	End Property
#End Region

#Region " Ticks "
	Private Delegate Sub FeederTick_Delegate(ByVal Symbol As String, ByVal Bid As Double, ByVal Ask As Double, ByVal Spread As Double)
	Private Sub Feeder_Tick(ByVal Symbol As String, ByVal Bid As Double, ByVal Ask As Double, ByVal Spread As Double)
		Try
			If Me.InvokeRequired Then
				Me.BeginInvoke(New FeederTick_Delegate(AddressOf Feeder_Tick), Symbol, Bid, Ask, Spread)
				Exit Sub
			End If

			' Only the first panel whose Symbol matches is fed, and ticks for symbols without a
			' panel are dropped. The same Bid and Ask go into both pairs of Feed arguments.
			For Each Trader As UC_ManuTrader In Me._TraderList
				If Trader.Symbol = Symbol Then
					Trader.Feed(Bid, Ask, Bid, Ask, Spread)
					Exit For
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub
#End Region

#Region " Fehler "
	Private Delegate Sub FeederErrorOccurred_Delegate(ByVal Location As String, ByVal Ex As Exception)
	Private Sub Feeder_ErrorOccurred(ByVal Location As String, ByVal Ex As Exception)
		' Feeder errors are raised again on the UI thread, with the arguments swapped into
		' ErrorOccurred's order, exception first.
		If Me.InvokeRequired Then
			Me.BeginInvoke(New FeederErrorOccurred_Delegate(AddressOf Feeder_ErrorOccurred), Location, Ex)
			Exit Sub
		End If

		RaiseEvent ErrorOccurred(Ex, Location)
	End Sub
#End Region

#Region " Rearrange "
	Private Sub ScrollMe(sender As Object, e As ScrollEventArgs) Handles MyBase.Scroll
		Me.Refresh()
	End Sub

	Private Sub ScrollParent(sender As Object, e As ScrollEventArgs)
		Me.Refresh()
	End Sub
	Private Sub ResizeControls()
		Try
			Dim y, x As Integer
			Dim Rows As Integer
			Dim SymbolCount As Integer
			Dim CurrentRow As Integer, CurrentColumn As Integer
			Dim j As Integer

			' Cube size picks the panel width and height in pixels, and these sizes also set the
			' grid spacing below.
			If GARRATOR.Base.Settings.Instance.CubeSize = ViewCubeSize.Standard Then
				x = 200 : y = 210
			ElseIf GARRATOR.Base.Settings.Instance.CubeSize = ViewCubeSize.Small Then
				x = 150 : y = 135
			End If

			'Wie viele reihen sind möglich
			SymbolCount = Me._Symbols.Count
			' Rows rounds up. With 7 symbols in 3 columns, CInt(2.33) gives 2, and since 3 * 2 = 6
			' is less than 7 it becomes 3. CInt rounds halves to even, so 5 symbols in 2 columns
			' gives 2, which also becomes 3.
			Rows = CInt(SymbolCount / GARRATOR.Base.Settings.Instance.ManualTradingColumns)
			If GARRATOR.Base.Settings.Instance.ManualTradingColumns * Rows < SymbolCount Then
				Rows = Rows + 1
			End If

			' Both scroll offsets are reset first, so the Left and Top set below are measured from
			' the unscrolled origin.
			Me.HorizontalScroll.Value = 0
			Me.VerticalScroll.Value = 0

			Me.SuspendLayout()

			For j = 0 To Me._TraderList.Count - 1

				' Panels fill row by row with a 10 pixel margin and gap. With 3 columns at
				' standard size, index 4 lands in row 1, column 1, at Left 10 + 210 = 220 and Top
				' 10 + 220 = 230.
				CurrentRow = j \ GARRATOR.Base.Settings.Instance.ManualTradingColumns
				CurrentColumn = j Mod GARRATOR.Base.Settings.Instance.ManualTradingColumns

				Me._TraderList.Item(j).Left = 10 + CurrentColumn * (x + 10)
				Me._TraderList.Item(j).Top = 10 + CurrentRow * (y + 10)

				Me._TraderList.Item(j).Width = x
				Me._TraderList.Item(j).Height = y
			Next

			Me.ResumeLayout()

		Catch ex As Exception
			Log.Instance.LogError(ex, "UC_Trading.ResizeControls", "")
		End Try
	End Sub
#End Region


	Private Sub UC_ManualTrading_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick


		If e.Button = Windows.Forms.MouseButtons.Right Then
			' Control.MousePosition is in screen coordinates, which is the form Show takes here.
			Me.RadContextMenu1.Show(Control.MousePosition)
		End If

	End Sub

	Private Sub OnMenuItemClicked(sender As Object, e As EventArgs)

		'### Die anzahl an Panels pro Reihe verändern
		Settings.Instance.ManualTradingColumns = CInt(CType(sender, RadMenuItem).Tag)

		' The setting is saved at once and applied by relaying out the existing panels, without
		' restarting the feeder.
		GARRATOR.Base.Settings.Save()

		'### Die Ansicht neu Rendern
		Me.ResizeControls()
	End Sub

	Private Sub BuildContextMenu()
		'### Kontextmenü aufbauen.
	
		Dim MyMenuItem As RadMenuItem
		' Twenty entries offer 1 to 20 panels per row, and each Tag carries its number. Only the
		' Text of entries above 1 is made plural, while every Name uses the plural form.
		For i = 1 To 20
			MyMenuItem = New RadMenuItem()
			With MyMenuItem
				.Name = String.Format("Set {0} traders in one line.", i)
				.Text = String.Format("Set {0} trader in one line.", i)
				.Visibility = ElementVisibility.Visible
				.Tag = i
				If i > 1 Then
					.Text = .Text.Replace(" trader ", " traders ")
				End If
			End With

			Me.RadMenuItem1.Items.Add(MyMenuItem)
			AddHandler MyMenuItem.Click, AddressOf OnMenuItemClicked
		Next
	End Sub

End Class

''' <summary>
''' Cube sizes as Settings.CubeSize stores them: 1 the standard (large) cube, 2 the small one.
''' </summary>
Public Enum ViewCubeSize
	Standard = 1
	Small = 2
End Enum
