<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_LogGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents RadGridAlerts As Telerik.WinControls.UI.RadGridView
    Friend WithEvents bdngLog As System.Windows.Forms.BindingSource

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.RadGridAlerts = New Telerik.WinControls.UI.RadGridView
        Me.bdngLog = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.RadGridAlerts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGridAlerts.MasterTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bdngLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadGridAlerts
        '
        Me.RadGridAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadGridAlerts.Location = New System.Drawing.Point(0, 0)
        '
        '
        '
        Me.RadGridAlerts.MasterTemplate.DataSource = Me.bdngLog
        Me.RadGridAlerts.Name = "RadGridAlerts"
        Me.RadGridAlerts.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.RadGridAlerts.Size = New System.Drawing.Size(356, 195)
        Me.RadGridAlerts.TabIndex = 1
        '
        'UC_LogGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RadGridAlerts)
        Me.Name = "UC_LogGrid"
        Me.Size = New System.Drawing.Size(356, 195)
        CType(Me.RadGridAlerts.MasterTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGridAlerts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bdngLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
