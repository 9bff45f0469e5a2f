' Stand-in for Telerik WinControls (a commercial UI library that can't be had), written over
' System.Windows.Forms: the elements that ribbons, menus and status strips are built from. Each
' element carries the ToolStripItem that shows it; the collections put those items into the
' owning ToolStrip, menu or drop-down.
Imports System.Collections.ObjectModel

Namespace Telerik.WinControls

    Public Enum ElementVisibility
        Visible
        Hidden
        Collapsed
    End Enum

    ''' <summary>Same values as ToolStripItemDisplayStyle.</summary>
    Public Enum DisplayStyle
        None
        Text
        Image
        ImageAndText
    End Enum

    ''' <summary>
    ''' Base of all elements. Item is the WinForms item that shows the element; it is Nothing for
    ''' containers (ribbon groups) that the ribbon lays out from their children. Bounds, sizes,
    ''' stretching and painting are layout hints a ToolStrip has no use for, so they are kept only.
    ''' </summary>
    Public Class RadElement
        Inherits Component

        Friend ReadOnly Item As ToolStripItem
        Friend Parent As RadElement
        Private _name As String = ""
        Private _visibility As ElementVisibility
        Private _autoSize As Boolean = True
        Private _margin As Padding

        Protected Sub New(item As ToolStripItem)
            Me.Item = item
        End Sub

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
                If Item IsNot Nothing Then Item.Name = value
            End Set
        End Property

        Public Property Tag As Object

        Public Property Visibility As ElementVisibility
            Get
                Return _visibility
            End Get
            Set(value As ElementVisibility)
                _visibility = value
                If Item IsNot Nothing Then Item.Available = (value = ElementVisibility.Visible)
                If Parent IsNot Nothing Then Parent.OnChildrenChanged()
            End Set
        End Property

        Public Property AutoSize As Boolean
            Get
                Return _autoSize
            End Get
            Set(value As Boolean)
                _autoSize = value
                If Item IsNot Nothing Then Item.AutoSize = value
            End Set
        End Property

        Public Property Margin As Padding
            Get
                Return If(Item IsNot Nothing, Item.Margin, _margin)
            End Get
            Set(value As Padding)
                _margin = value
                If Item IsNot Nothing Then Item.Margin = value
            End Set
        End Property

        Public Property Bounds As Rectangle
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property StretchHorizontally As Boolean
        Public Property StretchVertically As Boolean
        Public Property ShouldPaint As Boolean = True

        ''' <summary>The children, for elements that hold other items.</summary>
        Friend Overridable ReadOnly Property ChildItems As RadItemCollection
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Called when the children or a child's visibility change.</summary>
        Friend Overridable Sub OnChildrenChanged()
            If Parent IsNot Nothing Then Parent.OnChildrenChanged()
        End Sub
    End Class

    Public Class VisualElement
        Inherits RadElement

        Private _font As Font
        Private _foreColor As Color

        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
        End Sub

        Public Property Font As Font
            Get
                Return If(Item IsNot Nothing, Item.Font, _font)
            End Get
            Set(value As Font)
                _font = value
                If Item IsNot Nothing Then Item.Font = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return If(Item IsNot Nothing, Item.ForeColor, _foreColor)
            End Get
            Set(value As Color)
                _foreColor = value
                If Item IsNot Nothing Then Item.ForeColor = value
            End Set
        End Property
    End Class

    ''' <summary>An element that can be put into a RadItemCollection, with text and a Click.</summary>
    Public Class RadItem
        Inherits VisualElement

        Private _text As String = ""

        Public Event Click As EventHandler

        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
            If item IsNot Nothing Then AddHandler item.Click, AddressOf Item_Click
        End Sub

        Private Sub Item_Click(sender As Object, e As EventArgs)
            OnClick(e)
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Public Overridable Property Text As String
            Get
                Return If(Item IsNot Nothing, Item.Text, _text)
            End Get
            Set(value As String)
                _text = value
                If Item IsNot Nothing Then Item.Text = value
            End Set
        End Property

        Public Property AccessibleName As String
            Get
                Return If(Item IsNot Nothing, Item.AccessibleName, Nothing)
            End Get
            Set(value As String)
                If Item IsNot Nothing Then Item.AccessibleName = value
            End Set
        End Property

        Public Property AccessibleDescription As String
            Get
                Return If(Item IsNot Nothing, Item.AccessibleDescription, Nothing)
            End Get
            Set(value As String)
                If Item IsNot Nothing Then Item.AccessibleDescription = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The items of an element, strip or menu. Items added here are also put into the WinForms
    ''' collection that shows them (target), at the same index; the owner hears of every change.
    ''' </summary>
    Public Class RadItemCollection
        Inherits Collection(Of RadItem)

        Private ReadOnly _owner As RadElement
        Private ReadOnly _target As ToolStripItemCollection
        Private ReadOnly _changed As Action

        Friend Sub New(owner As RadElement, target As ToolStripItemCollection, Optional changed As Action = Nothing)
            _owner = owner
            _target = target
            _changed = changed
        End Sub

        Public Sub AddRange(ParamArray items As RadItem())
            For Each i As RadItem In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RadItem)
            MyBase.InsertItem(index, item)
            item.Parent = _owner
            If _target IsNot Nothing AndAlso item.Item IsNot Nothing Then _target.Insert(index, item.Item)
            OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item As RadItem = Me(index)
            MyBase.RemoveItem(index)
            Detach(item)
            OnChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As RadItem)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each i As RadItem In Me
                Detach(i)
            Next
            MyBase.ClearItems()
            OnChanged()
        End Sub

        Private Sub Detach(item As RadItem)
            item.Parent = Nothing
            If _target IsNot Nothing AndAlso item.Item IsNot Nothing Then _target.Remove(item.Item)
        End Sub

        Private Sub OnChanged()
            If _owner IsNot Nothing Then _owner.OnChildrenChanged()
            If _changed IsNot Nothing Then _changed()
        End Sub
    End Class

    ''' <summary>Puts any control into a strip.</summary>
    Public Class RadHostItem
        Inherits RadItem

        Public Sub New(control As Control)
            MyBase.New(New ToolStripControlHost(control))
        End Sub
    End Class

    Public Class RadPropertyChangedEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub RadPropertyChangedEventHandler(sender As Object, e As RadPropertyChangedEventArgs)

    ''' <summary>
    ''' The root element of a control. Its settings (shape, text transforms, key tips...) only
    ''' matter to the themed painting the stand-in doesn't do, so they are kept and not applied.
    ''' </summary>
    Public Class RootRadElement
        Public Property ApplyShapeToControl As Boolean
        Public Property AccessibleDescription As String
        Public Property AccessibleName As String
        Public Property Alignment As ContentAlignment
        Public Property AngleTransform As Single
        Public Property FlipText As Boolean
        Public Property KeyTip As String
        Public Property Margin As Padding
        Public Property Padding As Padding
        Public Property Text As String
        Public Property TextOrientation As Orientation
        Public Property ToolTipText As String
    End Class

    ''' <summary>Message boxes are shown over this window: the application's active form.</summary>
    Public NotInheritable Class RadMessageBox
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Instance As IWin32Window
            Get
                Return Form.ActiveForm
            End Get
        End Property
    End Class

    ''' <summary>Themes are not drawn by the stand-in; the manager is a plain component.</summary>
    Public Class RadThemeManager
        Inherits Component
    End Class

End Namespace

Namespace Telerik.WinControls.Enumerations

    Public Enum ToggleState
        Off
        [On]
    End Enum

End Namespace
