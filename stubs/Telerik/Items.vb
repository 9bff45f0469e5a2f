' Stand-in for Telerik WinControls (a commercial UI library that can't be had), written over
' System.Windows.Forms: buttons, labels, text boxes, check and radio items, drop-down buttons,
' menu items and separators for ribbons, menus and status strips, each over a ToolStripItem.
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations

Namespace Telerik.WinControls.UI

    Public Enum RadDirection
        Left
        Up
        Right
        Down
    End Enum

    Public Class StateChangedEventArgs
        Inherits EventArgs

        Public Sub New(state As ToggleState)
            ToggleState = state
        End Sub

        Public ReadOnly Property ToggleState As ToggleState
    End Class

    Public Delegate Sub StateChangedEventHandler(sender As Object, args As StateChangedEventArgs)

    Public Class LightVisualElement
        Inherits RadItem

        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
        End Sub

        ''' <summary>Keeps a hosted control as large as its text: Mono doesn't autosize it.</summary>
        Friend Shared Sub FitToText(c As Control)
            Dim fit As EventHandler = Sub(s, e) c.Size = c.PreferredSize
            AddHandler c.TextChanged, fit
            AddHandler c.FontChanged, fit
        End Sub

        Public Property TextAlignment As ContentAlignment
            Get
                Return Item.TextAlign
            End Get
            Set(value As ContentAlignment)
                Item.TextAlign = value
            End Set
        End Property
    End Class

    Public Class RadButtonItem
        Inherits LightVisualElement

        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
        End Sub

        Public Property DisplayStyle As DisplayStyle
            Get
                Return CType(Item.DisplayStyle, DisplayStyle)
            End Get
            Set(value As DisplayStyle)
                Item.DisplayStyle = CType(value, ToolStripItemDisplayStyle)
            End Set
        End Property

        Public Property Image As Image
            Get
                Return Item.Image
            End Get
            Set(value As Image)
                Item.Image = value
            End Set
        End Property

        Public Property ImageAlignment As ContentAlignment
            Get
                Return Item.ImageAlign
            End Get
            Set(value As ContentAlignment)
                Item.ImageAlign = value
            End Set
        End Property

        Public Property TextImageRelation As TextImageRelation
            Get
                Return Item.TextImageRelation
            End Get
            Set(value As TextImageRelation)
                Item.TextImageRelation = value
            End Set
        End Property
    End Class

    Public Class RadButtonElement
        Inherits RadButtonItem

        Public Sub New()
            MyBase.New(New ToolStripButton())
        End Sub

        ''' <summary>A ToolStripButton draws its border when hovered; this is kept only.</summary>
        Public Property ShowBorder As Boolean = True
    End Class

    Public Class RadImageButtonElement
        Inherits RadButtonElement
    End Class

    ''' <summary>A button that stays pressed: ToggleState is the button's Checked.</summary>
    Public Class RadToggleButtonElement
        Inherits RadButtonElement

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Sub New()
            Button.CheckOnClick = True
            AddHandler Button.CheckedChanged, Sub(s, e) RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Private ReadOnly Property Button As ToolStripButton
            Get
                Return DirectCast(Item, ToolStripButton)
            End Get
        End Property

        Public Property ToggleState As ToggleState
            Get
                Return If(Button.Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                Button.Checked = (value = ToggleState.On)
            End Set
        End Property
    End Class

    ''' <summary>A CheckBox hosted in the strip: ToggleState and Checked are its Checked.</summary>
    Public Class RadCheckBoxElement
        Inherits LightVisualElement

        Private ReadOnly _box As CheckBox

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Sub New()
            MyBase.New(New ToolStripControlHost(New CheckBox() With {.AutoSize = True, .BackColor = Color.Transparent}))
            _box = DirectCast(DirectCast(Item, ToolStripControlHost).Control, CheckBox)
            FitToText(_box)
            AddHandler _box.CheckedChanged, Sub(s, e) RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Property Checked As Boolean
            Get
                Return _box.Checked
            End Get
            Set(value As Boolean)
                _box.Checked = value
            End Set
        End Property

        Public ReadOnly Property IsChecked As Boolean
            Get
                Return _box.Checked
            End Get
        End Property

        Public Property ToggleState As ToggleState
            Get
                Return If(_box.Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                _box.Checked = (value = ToggleState.On)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A RadioButton hosted in the strip. Radio elements exclude each other within the collection
    ''' that holds them (their button group or ribbon group), not within the whole strip.
    ''' </summary>
    Public Class RadRadioButtonElement
        Inherits LightVisualElement

        Private ReadOnly _button As RadioButton

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Sub New()
            MyBase.New(New ToolStripControlHost(New RadioButton() With {.AutoSize = True, .AutoCheck = False, .BackColor = Color.Transparent}))
            _button = DirectCast(DirectCast(Item, ToolStripControlHost).Control, RadioButton)
            FitToText(_button)
            AddHandler _button.Click, Sub(s, e) ToggleState = ToggleState.On
            AddHandler _button.CheckedChanged, Sub(s, e) RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Property ToggleState As ToggleState
            Get
                Return If(_button.Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                _button.Checked = (value = ToggleState.On)
                If value = ToggleState.On AndAlso Parent IsNot Nothing Then
                    For Each other As RadRadioButtonElement In Parent.ChildItems.OfType(Of RadRadioButtonElement)()
                        If other IsNot Me Then other.ToggleState = ToggleState.Off
                    Next
                End If
            End Set
        End Property
    End Class

    Public Class RadLabelElement
        Inherits LightVisualElement

        Public Sub New()
            MyBase.New(New ToolStripStatusLabel())
        End Sub

        ''' <summary>A strip label shows one line; wrapping is kept only.</summary>
        Public Property TextWrap As Boolean
    End Class

    Public Class RadTextBoxElement
        Inherits LightVisualElement

        Public Sub New()
            MyBase.New(New ToolStripTextBox())
        End Sub

        Public Property TextAlign As HorizontalAlignment
            Get
                Return DirectCast(Item, ToolStripTextBox).TextBoxTextAlign
            End Get
            Set(value As HorizontalAlignment)
                DirectCast(Item, ToolStripTextBox).TextBoxTextAlign = value
            End Set
        End Property
    End Class

    ''' <summary>A button that opens a drop-down holding Items.</summary>
    Public Class RadDropDownButtonElement
        Inherits RadButtonItem

        Private ReadOnly _items As RadItemCollection

        Public Sub New()
            MyBase.New(New ToolStripDropDownButton())
            _items = New RadItemCollection(Me, DirectCast(Item, ToolStripDropDownButton).DropDownItems)
        End Sub

        Public ReadOnly Property Items As RadItemCollection
            Get
                Return _items
            End Get
        End Property

        Public Property DropDownDirection As RadDirection
            Get
                Select Case DirectCast(Item, ToolStripDropDownButton).DropDownDirection
                    Case ToolStripDropDownDirection.Left : Return RadDirection.Left
                    Case ToolStripDropDownDirection.Right : Return RadDirection.Right
                    Case ToolStripDropDownDirection.AboveLeft, ToolStripDropDownDirection.AboveRight : Return RadDirection.Up
                    Case Else : Return RadDirection.Down
                End Select
            End Get
            Set(value As RadDirection)
                Dim d As ToolStripDropDownDirection() = {ToolStripDropDownDirection.Left, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Right, ToolStripDropDownDirection.BelowRight}
                DirectCast(Item, ToolStripDropDownButton).DropDownDirection = d(value)
            End Set
        End Property

        ''' <summary>The size and stretching of the arrow are kept only.</summary>
        Public Property ArrowButtonMinSize As Size
        Public Property ExpandArrowButton As Boolean
    End Class

    ''' <summary>A menu item; Items are its drop-down items.</summary>
    Public Class RadMenuItem
        Inherits RadButtonItem

        Private ReadOnly _items As RadItemCollection

        Public Sub New()
            MyBase.New(New ToolStripMenuItem())
            _items = New RadItemCollection(Me, DirectCast(Item, ToolStripMenuItem).DropDownItems)
        End Sub

        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub

        Public ReadOnly Property Items As RadItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>A checked item shows a check mark.</summary>
        Public Property ToggleState As ToggleState
            Get
                Return If(DirectCast(Item, ToolStripMenuItem).Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                DirectCast(Item, ToolStripMenuItem).Checked = (value = ToggleState.On)
            End Set
        End Property
    End Class

    Public Class RadToolStripSeparatorItem
        Inherits RadItem

        Public Sub New()
            MyBase.New(New ToolStripSeparator())
        End Sub
    End Class

    ''' <summary>The drop-down of a context menu.</summary>
    Public Class RadDropDownMenu
        Inherits ContextMenuStrip
    End Class

    ''' <summary>A context menu component: Items show in DropDown, a ContextMenuStrip.</summary>
    Public Class RadContextMenu
        Inherits Component

        Private ReadOnly _dropDown As New RadDropDownMenu()
        Private ReadOnly _items As RadItemCollection

        Public Sub New()
            _items = New RadItemCollection(Nothing, _dropDown.Items)
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public ReadOnly Property Items As RadItemCollection
            Get
                Return _items
            End Get
        End Property

        Public ReadOnly Property DropDown As RadDropDownMenu
            Get
                Return _dropDown
            End Get
        End Property

        ''' <summary>Shows the menu at a point on the screen.</summary>
        Public Sub Show(screenLocation As Point)
            _dropDown.Show(screenLocation)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _dropDown.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Context menus are shown by the controls themselves; this is a plain component.</summary>
    Public Class RadContextMenuManager
        Inherits Component
    End Class

End Namespace
