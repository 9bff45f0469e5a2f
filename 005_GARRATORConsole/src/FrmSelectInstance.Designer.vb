Imports Telerik.WinControls.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectInstance
    Inherits Telerik.WinControls.UI.RadForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As Telerik.WinControls.UI.RadButton
    Friend WithEvents rgAvailableInstances As RadGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bndngMT4Clients As System.Windows.Forms.BindingSource
    Friend WithEvents lblAvailableInstances As RadLabelElement
    Friend WithEvents RadStatusStrip1 As RadStatusStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridViewCommandColumn1 As Telerik.WinControls.UI.GridViewCommandColumn = New Telerik.WinControls.UI.GridViewCommandColumn()
        Dim GridViewTextBoxColumn1 As Telerik.WinControls.UI.GridViewTextBoxColumn = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        Dim GridViewTextBoxColumn2 As Telerik.WinControls.UI.GridViewTextBoxColumn = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        Dim GridViewTextBoxColumn3 As Telerik.WinControls.UI.GridViewTextBoxColumn = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        Dim GridViewTextBoxColumn4 As Telerik.WinControls.UI.GridViewTextBoxColumn = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        Me.btnCancel = New Telerik.WinControls.UI.RadButton()
        Me.rgAvailableInstances = New Telerik.WinControls.UI.RadGridView()
        Me.bndngMT4Clients = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAvailableInstances = New Telerik.WinControls.UI.RadLabelElement()
        Me.RadStatusStrip1 = New Telerik.WinControls.UI.RadStatusStrip()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgAvailableInstances, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bndngMT4Clients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(279, 239)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(111, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'rgAvailableInstances
        '
        Me.rgAvailableInstances.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rgAvailableInstances.Location = New System.Drawing.Point(3, 3)
        '
        '
        '
        Me.rgAvailableInstances.MasterTemplate.AllowAddNewRow = False
        Me.rgAvailableInstances.MasterTemplate.AllowCellContextMenu = False
        Me.rgAvailableInstances.MasterTemplate.AllowColumnChooser = False
        Me.rgAvailableInstances.MasterTemplate.AllowColumnHeaderContextMenu = False
        Me.rgAvailableInstances.MasterTemplate.AllowColumnReorder = False
        Me.rgAvailableInstances.MasterTemplate.AllowColumnResize = False
        Me.rgAvailableInstances.MasterTemplate.AllowDeleteRow = False
        Me.rgAvailableInstances.MasterTemplate.AllowDragToGroup = False
        Me.rgAvailableInstances.MasterTemplate.AllowEditRow = False
        Me.rgAvailableInstances.MasterTemplate.AllowRowResize = False
        GridViewCommandColumn1.DefaultText = "Select"
        GridViewCommandColumn1.FormatString = ""
        GridViewCommandColumn1.HeaderText = "Select"
        GridViewCommandColumn1.MaxWidth = 100
        GridViewCommandColumn1.MinWidth = 100
        GridViewCommandColumn1.Name = "column1"
        GridViewCommandColumn1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        GridViewCommandColumn1.UseDefaultText = True
        GridViewCommandColumn1.Width = 100
        GridViewTextBoxColumn1.FieldName = "AccountNumber"
        GridViewTextBoxColumn1.HeaderText = "Login"
        GridViewTextBoxColumn1.MaxWidth = 100
        GridViewTextBoxColumn1.MinWidth = 100
        GridViewTextBoxColumn1.Name = "column2"
        GridViewTextBoxColumn1.Width = 100
        GridViewTextBoxColumn2.FieldName = "AccountCompany"
        GridViewTextBoxColumn2.HeaderText = "Server"
        GridViewTextBoxColumn2.MinWidth = 200
        GridViewTextBoxColumn2.Name = "column3"
        GridViewTextBoxColumn2.RowSpan = 200
        GridViewTextBoxColumn2.Width = 200
        GridViewTextBoxColumn3.FieldName = "State"
        GridViewTextBoxColumn3.HeaderText = "State"
        GridViewTextBoxColumn3.MaxWidth = 110
        GridViewTextBoxColumn3.MinWidth = 110
        GridViewTextBoxColumn3.Name = "column4"
        GridViewTextBoxColumn3.Width = 110
        GridViewTextBoxColumn4.FieldName = "TerminalPath"
        GridViewTextBoxColumn4.HeaderText = "Description"
        GridViewTextBoxColumn4.MinWidth = 150
        GridViewTextBoxColumn4.Name = "column5"
        GridViewTextBoxColumn4.Width = 150
        Me.rgAvailableInstances.MasterTemplate.Columns.AddRange(New Telerik.WinControls.UI.GridViewDataColumn() {GridViewCommandColumn1, GridViewTextBoxColumn1, GridViewTextBoxColumn2, GridViewTextBoxColumn3, GridViewTextBoxColumn4})
        Me.rgAvailableInstances.MasterTemplate.DataSource = Me.bndngMT4Clients
        Me.rgAvailableInstances.MasterTemplate.EnableGrouping = False
        Me.rgAvailableInstances.MasterTemplate.EnableSorting = False
        Me.rgAvailableInstances.MasterTemplate.ShowRowHeaderColumn = False
        Me.rgAvailableInstances.Name = "rgAvailableInstances"
        Me.rgAvailableInstances.ReadOnly = True
        Me.rgAvailableInstances.Size = New System.Drawing.Size(663, 207)
        Me.rgAvailableInstances.TabIndex = 2
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.rgAvailableInstances, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 73.83513!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.16488!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(669, 289)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'lblAvailableInstances
        '
        Me.lblAvailableInstances.AccessibleDescription = ""
        Me.lblAvailableInstances.AccessibleName = ""
        Me.lblAvailableInstances.Margin = New System.Windows.Forms.Padding(1)
        Me.lblAvailableInstances.Name = ""
        Me.RadStatusStrip1.SetSpring(Me.lblAvailableInstances, False)
        Me.lblAvailableInstances.Text = ""
        Me.lblAvailableInstances.TextWrap = True
        Me.lblAvailableInstances.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'RadStatusStrip1
        '
        Me.RadStatusStrip1.AutoSize = True
        Me.RadStatusStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.lblAvailableInstances})
        Me.RadStatusStrip1.LayoutStyle = Telerik.WinControls.UI.RadStatusBarLayoutStyle.Stack
        Me.RadStatusStrip1.Location = New System.Drawing.Point(0, 289)
        Me.RadStatusStrip1.Name = "RadStatusStrip1"
        Me.RadStatusStrip1.Size = New System.Drawing.Size(669, 26)
        Me.RadStatusStrip1.TabIndex = 0
        Me.RadStatusStrip1.Text = ""
        '
        'FrmSelectInstance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 315)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.RadStatusStrip1)
        Me.Name = "FrmSelectInstance"
        '
        '
        '
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Populate Open Positions"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgAvailableInstances, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bndngMT4Clients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
