' Stand-in for Telerik WinControls (a commercial UI library that can't be had), written over
' System.Windows.Forms: the controls, each the WinForms control of the same kind with the few
' members the console adds to it. ISupportInitialize is there because the designer code casts
' every control to it; RootElement holds settings for painting that the stand-in doesn't do.
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations

Namespace Telerik.WinControls.UI

    Public Class RadForm
        Inherits Form
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize

        Public Sub New()
            AutoSize = True
        End Sub

        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' An index past the image list shows no image, as the Telerik button does (Mono's Button
        ''' would throw while painting).
        ''' </summary>
        Public Shadows Property ImageIndex As Integer
            Get
                Return MyBase.ImageIndex
            End Get
            Set(value As Integer)
                MyBase.ImageIndex = If(ImageList IsNot Nothing AndAlso value < ImageList.Images.Count, value, -1)
            End Set
        End Property
    End Class

    Public Class RadTextBox
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>ToggleState is Checked.</summary>
    Public Class RadCheckBox
        Inherits CheckBox
        Implements ISupportInitialize

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public ReadOnly Property IsChecked As Boolean
            Get
                Return Checked
            End Get
        End Property

        Public Property ToggleState As ToggleState
            Get
                Return If(Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                Checked = (value = ToggleState.On)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>ToggleState is Checked.</summary>
    Public Class RadRadioButton
        Inherits RadioButton
        Implements ISupportInitialize

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Property ToggleState As ToggleState
            Get
                Return If(Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                Checked = (value = ToggleState.On)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An item of a RadDropDownList; the list shows its Text.</summary>
    Public Class RadListDataItem
        Public Property Text As String
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RadDropDownList
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadTreeNode
        Inherits TreeNode
    End Class

    ''' <summary>Mouse arguments with the node under the mouse.</summary>
    Public Class RadTreeViewMouseEventArgs
        Inherits MouseEventArgs

        Public Sub New(e As MouseEventArgs, node As TreeNode)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            Me.Node = node
        End Sub

        Public ReadOnly Property Node As TreeNode
    End Class

    ''' <summary>MouseDown passes a RadTreeViewMouseEventArgs.</summary>
    Public Class RadTreeView
        Inherits TreeView
        Implements ISupportInitialize

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(New RadTreeViewMouseEventArgs(e, GetNodeAt(e.Location)))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadPageViewPage
        Inherits TabPage
    End Class

    ''' <summary>Pages are the tab pages.</summary>
    Public Class RadPageView
        Inherits TabControl
        Implements ISupportInitialize

        Public ReadOnly Property Pages As TabPageCollection
            Get
                Return TabPages
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Enum RadStatusBarLayoutStyle
        Stack
    End Enum

    ''' <summary>Items put their WinForms items into the strip.</summary>
    Public Class RadStatusStrip
        Inherits StatusStrip
        Implements ISupportInitialize

        Private ReadOnly _items As RadItemCollection

        Public Sub New()
            _items = New RadItemCollection(Nothing, MyBase.Items)
        End Sub

        Public Shadows ReadOnly Property Items As RadItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Stack: the items side by side, as the StatusStrip lays them out anyway.</summary>
        Public Shadows Property LayoutStyle As RadStatusBarLayoutStyle

        ''' <summary>A label that springs takes up the room the other items leave.</summary>
        Public Sub SetSpring(item As RadItem, value As Boolean)
            Dim label As ToolStripStatusLabel = TryCast(item.Item, ToolStripStatusLabel)
            If label IsNot Nothing Then label.Spring = value
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel of a RadSplitContainer; it goes into Panel1 or Panel2.</summary>
    Public Class SplitPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadSplitContainer
        Inherits SplitContainer
    End Class

    ''' <summary>
    ''' A progress bar that, once waiting, fills over and over (Mono draws no marquee bar).
    ''' </summary>
    Public Class RadWaitingBar
        Inherits ProgressBar
        Implements ISupportInitialize

        Private WithEvents _timer As New Timer() With {.Interval = 50}

        ''' <summary>The bar's blocks are the ProgressBar's own; this is kept only.</summary>
        Public Property WaitingIndicatorSize As Size

        Public Sub StartWaiting()
            _timer.Start()
        End Sub

        Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
            Value = If(Value + 5 > Maximum, Minimum, Value + 5)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Telerik.WinControls.Themes

    ' The stand-in draws no themes: each theme is a plain component.
    Public Class AquaTheme
        Inherits Component
    End Class

    Public Class BreezeTheme
        Inherits Component
    End Class

    Public Class DesertTheme
        Inherits Component
    End Class

    Public Class Office2007BlackTheme
        Inherits Component
    End Class

    Public Class Office2007SilverTheme
        Inherits Component
    End Class

    Public Class TelerikTheme
        Inherits Component
    End Class

    Public Class Windows7Theme
        Inherits Component
    End Class

End Namespace
