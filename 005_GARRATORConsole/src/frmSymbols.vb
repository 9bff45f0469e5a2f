Imports GARRATOR.Base.Symbols
Imports GARRATOR.Base.Symbols.Enums
Imports GARRATOR.Base.Orders.Enums
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports GARRATOR.Base.Settings
Imports GARRATOR.Base.Market.Feed
Imports GARRATOR.Base.Quotes.Enums
Imports GARRATOR.Base.Quotes
Partial Class frmSymbols
    Inherits RadForm

    ''' <summary>
    ''' InitializeComponent both lays out the controls and attaches the Load and button handlers, so
    ''' without this call the form would neither run DoPresentation on load nor respond to any
    ''' button.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The chosen symbols (lstSymbols) on the left, the terminal's other symbols
    ''' (lstAvailableSymbols) on the right, the buttons that move symbols between them in the
    ''' middle; below, a symbol typed in, up, down, save and cancel.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() : Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel() : Me.Panel2 = New System.Windows.Forms.Panel() : Me.Panel3 = New System.Windows.Forms.Panel() : Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lstSymbols = New System.Windows.Forms.ListBox() : Me.lstAvailableSymbols = New System.Windows.Forms.ListBox()
        Me.btnSymbolUp = New Telerik.WinControls.UI.RadButton() : Me.btnSymbolDown = New Telerik.WinControls.UI.RadButton()
        Me.btnSave = New Telerik.WinControls.UI.RadButton() : Me.btnCancel = New Telerik.WinControls.UI.RadButton() : Me.btnAdd = New Telerik.WinControls.UI.RadButton()
        Me.btnSendBackToAvailable = New Telerik.WinControls.UI.RadButton() : Me.btnAddToIncluded = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.txtAddSymbol = New Telerik.WinControls.UI.RadTextBox()
        Me.RadStatusStrip1 = New Telerik.WinControls.UI.RadStatusStrip() : Me.RadLabelElement1 = New Telerik.WinControls.UI.RadLabelElement() : Me.lblConnectionState = New Telerik.WinControls.UI.RadLabelElement()
        Me.SuspendLayout()
        Me.lstSymbols.SelectionMode = SelectionMode.MultiExtended : Me.lstAvailableSymbols.SelectionMode = SelectionMode.MultiExtended
        Me.lstSymbols.Dock = DockStyle.Fill : Me.lstAvailableSymbols.Dock = DockStyle.Fill
        Me.RadLabel2.Dock = DockStyle.Top : Me.RadLabel3.Dock = DockStyle.Top
        Me.Panel1.Controls.Add(Me.lstSymbols) : Me.Panel1.Controls.Add(Me.RadLabel2)
        Me.Panel3.Controls.Add(Me.lstAvailableSymbols) : Me.Panel3.Controls.Add(Me.RadLabel3)
        Me.btnAddToIncluded.Text = "<" : Me.btnSendBackToAvailable.Text = ">"
        Me.btnAddToIncluded.SetBounds(4, 40, 32, 24) : Me.btnSendBackToAvailable.SetBounds(4, 70, 32, 24)
        Me.Panel2.Controls.Add(Me.btnAddToIncluded) : Me.Panel2.Controls.Add(Me.btnSendBackToAvailable)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        For Each p As Panel In New Panel() {Me.Panel1, Me.Panel2, Me.Panel3}
            p.Dock = DockStyle.Fill
            Me.TableLayoutPanel1.Controls.Add(p)
        Next
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Dock = DockStyle.Fill
        Me.btnSymbolUp.Text = "Up" : Me.btnSymbolDown.Text = "Down" : Me.btnAdd.Text = "Add" : Me.btnSave.Text = "Save" : Me.btnCancel.Text = "Cancel"
        For Each c As Control In New Control() {Me.btnCancel, Me.btnSave, Me.btnSymbolDown, Me.btnSymbolUp, Me.btnAdd, Me.txtAddSymbol, Me.RadLabel1, Me.RadLabel4}
            c.Dock = DockStyle.Left
            Me.Panel4.Controls.Add(c)
        Next
        Me.Panel4.Dock = DockStyle.Bottom : Me.Panel4.Height = 30
        Me.RadStatusStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.RadLabelElement1, Me.lblConnectionState})
        Me.Controls.Add(Me.GroupBox1) : Me.Controls.Add(Me.Panel4) : Me.Controls.Add(Me.RadStatusStrip1)
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Name = "frmSymbols"
        Me.ResumeLayout(False)
        AddHandler Me.Load, Sub() DoPresentation()
        AddHandler Me.btnSymbolUp.Click, AddressOf MoveSymbolUpToolStripMenuItem_Click
        AddHandler Me.btnSymbolDown.Click, AddressOf MoveSymbolDownToolStripMenuItem_Click
        AddHandler Me.btnAddToIncluded.Click, AddressOf AddSymbolToolStripMenuItem_Click
        AddHandler Me.btnSendBackToAvailable.Click, AddressOf RemoveSymbolsToolStripMenuItem_Click
        AddHandler Me.btnCancel.Click, AddressOf mnuStartSelectedScript_Click
        AddHandler Me.btnAdd.Click, Sub()
                                        If Me.txtAddSymbol.Text.Trim() <> "" Then AddSymbol(Me.txtAddSymbol.Text.Trim()) : LoadSymbolsList()
                                    End Sub
        AddHandler Me.btnSave.Click, Sub(s, e)
                                         ' Symbols the terminal doesn't know are dropped first, when a terminal is there to ask.
                                         If GARRATOR.Base.RootManager.Instance.DataManager IsNot Nothing Then RemoveUnknownSymbols()
                                         If SaveSymbolsFile() Then MenuItem1_Click(s, e)
                                     End Sub
    End Sub

End Class
