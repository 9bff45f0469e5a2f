' Stand-in for Telerik WinControls (a commercial UI library that can't be had), written over
' System.Windows.Forms: the ribbon. RadRibbonBar is a panel with two ToolStrips: the tabs as
' buttons, and below them the selected tab's groups, whose items are laid out one after the
' other with a separator after each group.
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Class CommandTabEventArgs
        Inherits EventArgs

        Public Sub New(tab As RadItem)
            CommandTab = tab
        End Sub

        Public ReadOnly Property CommandTab As RadItem
    End Class

    Public Delegate Sub CommandTabEventHandler(sender As Object, e As CommandTabEventArgs)

    ''' <summary>A ribbon item that holds other items: a tab, a group or a run of items.</summary>
    Public MustInherit Class RibbonItemContainer
        Inherits RadItem

        Private ReadOnly _items As RadItemCollection

        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
            _items = New RadItemCollection(Me, Nothing)
        End Sub

        Public ReadOnly Property Items As RadItemCollection
            Get
                Return _items
            End Get
        End Property

        Friend Overrides ReadOnly Property ChildItems As RadItemCollection
            Get
                Return _items
            End Get
        End Property
    End Class

    ''' <summary>A tab of the ribbon; Items are its groups.</summary>
    Public Class RibbonTab
        Inherits RibbonItemContainer

        Friend Ribbon As RadRibbonBar
        Friend Selected As Boolean

        Public Sub New()
            MyBase.New(New ToolStripButton())
        End Sub

        ''' <summary>Setting True selects the tab in its ribbon and shows its groups.</summary>
        Public Property IsSelected As Boolean
            Get
                Return Selected
            End Get
            Set(value As Boolean)
                If Ribbon Is Nothing Then
                    Selected = value
                ElseIf value Then
                    Ribbon.SelectTab(Me)
                End If
            End Set
        End Property

        Public Sub Focus()
            Item.Select()
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Ribbon IsNot Nothing Then Ribbon.OnTabClicked(Me)
        End Sub

        Friend Overrides Sub OnChildrenChanged()
            If Selected AndAlso Ribbon IsNot Nothing Then Ribbon.ShowGroups()
        End Sub
    End Class

    ''' <summary>A group of a tab; the separator that closes it in the strip is its item.</summary>
    Public Class RadRibbonBarGroup
        Inherits RibbonItemContainer

        Public Sub New()
            MyBase.New(New ToolStripSeparator())
        End Sub

        ''' <summary>The strip lays all items out in a row, so this is kept only.</summary>
        Public Property Orientation As Orientation
    End Class

    ''' <summary>A run of items within a group.</summary>
    Public Class RadRibbonBarButtonGroup
        Inherits RibbonItemContainer

        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>The strip lays all items out in a row, so this is kept only.</summary>
        Public Property Orientation As Orientation
    End Class

    Public Class RadRibbonBar
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _tabStrip As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
        Private ReadOnly _groupStrip As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .LayoutStyle = ToolStripLayoutStyle.Flow}
        Private ReadOnly _tabs As RadItemCollection
        Private _selected As RibbonTab

        ''' <summary>Raised when the user clicks a tab, after it is selected.</summary>
        Public Event TabItemClicked As CommandTabEventHandler

        Public Sub New()
            Dock = DockStyle.Top
            Controls.Add(_groupStrip)
            Controls.Add(_tabStrip)
            _tabs = New RadItemCollection(Nothing, _tabStrip.Items, AddressOf TabsChanged)
            AddHandler _groupStrip.SizeChanged, Sub(s, e) FitHeight()
            FitHeight()
        End Sub

        Public ReadOnly Property CommandTabs As RadItemCollection
            Get
                Return _tabs
            End Get
        End Property

        Private Sub TabsChanged()
            For Each t As RibbonTab In _tabs.OfType(Of RibbonTab)()
                t.Ribbon = Me
            Next
            If _selected Is Nothing OrElse Not _tabs.Contains(_selected) Then
                SelectTab(_tabs.OfType(Of RibbonTab)().FirstOrDefault())
            End If
        End Sub

        Friend Sub SelectTab(tab As RibbonTab)
            _selected = tab
            For Each t As RibbonTab In _tabs.OfType(Of RibbonTab)()
                t.Selected = (t Is tab)
                DirectCast(t.Item, ToolStripButton).Checked = t.Selected
            Next
            ShowGroups()
        End Sub

        Friend Sub OnTabClicked(tab As RibbonTab)
            SelectTab(tab)
            RaiseEvent TabItemClicked(Me, New CommandTabEventArgs(tab))
        End Sub

        ''' <summary>Puts the selected tab's groups into the lower strip.</summary>
        Friend Sub ShowGroups()
            _groupStrip.SuspendLayout()
            _groupStrip.Items.Clear()
            If _selected IsNot Nothing Then AddItems(_selected.Items)
            _groupStrip.ResumeLayout()
            FitHeight()
        End Sub

        Private Sub AddItems(items As RadItemCollection)
            For Each i As RadItem In items
                If TypeOf i Is RadRibbonBarGroup OrElse TypeOf i Is RadRibbonBarButtonGroup Then
                    If i.Visibility <> ElementVisibility.Visible Then Continue For
                    AddItems(i.ChildItems)
                End If
                If i.Item IsNot Nothing Then _groupStrip.Items.Add(i.Item)
            Next
        End Sub

        Private Sub FitHeight()
            Height = _tabStrip.Height + _groupStrip.Height
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The ribbon's form frame is not drawn by the stand-in; a plain component.</summary>
    Public Class RadRibbonFormBehavior
        Inherits Component
    End Class

End Namespace
