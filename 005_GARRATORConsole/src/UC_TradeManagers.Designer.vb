<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_TradeManagers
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAddManagerProfile = New Telerik.WinControls.UI.RadButton()
        Me.RG_ManagerProfiles = New Telerik.WinControls.UI.RadGridView()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.btnAddManagerProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RG_ManagerProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RG_ManagerProfiles.MasterTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.RG_ManagerProfiles, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.btnAddManagerProfile, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(683, 314)
        Me.TableLayoutPanel5.TabIndex = 31
        '
        'btnAddManagerProfile
        '
        Me.btnAddManagerProfile.Location = New System.Drawing.Point(4, 4)
        Me.btnAddManagerProfile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddManagerProfile.Name = "btnAddManagerProfile"
        Me.btnAddManagerProfile.Size = New System.Drawing.Size(168, 41)
        Me.btnAddManagerProfile.TabIndex = 27
        Me.btnAddManagerProfile.Text = "Add Manager Profile"
        '
        'RG_ManagerProfiles
        '
        Me.RG_ManagerProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RG_ManagerProfiles.Location = New System.Drawing.Point(4, 53)
        Me.RG_ManagerProfiles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RG_ManagerProfiles.Name = "RG_ManagerProfiles"
        Me.RG_ManagerProfiles.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.RG_ManagerProfiles.Size = New System.Drawing.Size(675, 257)
        Me.RG_ManagerProfiles.TabIndex = 29
        '
        'UC_TradeManagers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel5)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "UC_TradeManagers"
        Me.Size = New System.Drawing.Size(683, 314)
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.btnAddManagerProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RG_ManagerProfiles.MasterTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RG_ManagerProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RG_ManagerProfiles As Telerik.WinControls.UI.RadGridView
    Friend WithEvents btnAddManagerProfile As Telerik.WinControls.UI.RadButton

End Class
