<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_LicenseDetails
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDaysRemaining = New System.Windows.Forms.Label()
        Me.lblConnectionValue = New System.Windows.Forms.Label()
        Me.lblExpiryDate = New System.Windows.Forms.Label()
        Me.lblHardwareID = New System.Windows.Forms.Label()
        Me.lblBalanceValue = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblLicenseStatus = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "License Details"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.06438!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 54.93562!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDaysRemaining, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblConnectionValue, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblExpiryDate, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblHardwareID, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblBalanceValue, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicenseStatus, 1, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(38, 62)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(233, 86)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Expiration Date"
        '
        'lblDaysRemaining
        '
        Me.lblDaysRemaining.AutoSize = True
        Me.lblDaysRemaining.Location = New System.Drawing.Point(3, 0)
        Me.lblDaysRemaining.Name = "lblDaysRemaining"
        Me.lblDaysRemaining.Size = New System.Drawing.Size(87, 13)
        Me.lblDaysRemaining.TabIndex = 0
        Me.lblDaysRemaining.Text = ""
        '
        'lblConnectionValue
        '
        Me.lblConnectionValue.AutoSize = True
        Me.lblConnectionValue.Location = New System.Drawing.Point(108, 0)
        Me.lblConnectionValue.Name = "lblConnectionValue"
        Me.lblConnectionValue.Size = New System.Drawing.Size(93, 13)
        Me.lblConnectionValue.TabIndex = 1
        Me.lblConnectionValue.Text = ""
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.AutoSize = True
        Me.lblExpiryDate.Location = New System.Drawing.Point(108, 13)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(66, 13)
        Me.lblExpiryDate.TabIndex = 5
        Me.lblExpiryDate.Text = ""
        '
        'lblHardwareID
        '
        Me.lblHardwareID.AutoSize = True
        Me.lblHardwareID.Location = New System.Drawing.Point(108, 26)
        Me.lblHardwareID.Name = "lblHardwareID"
        Me.lblHardwareID.Size = New System.Drawing.Size(70, 13)
        Me.lblHardwareID.TabIndex = 6
        Me.lblHardwareID.Text = ""
        '
        'lblBalanceValue
        '
        Me.lblBalanceValue.AutoSize = True
        Me.lblBalanceValue.Location = New System.Drawing.Point(3, 66)
        Me.lblBalanceValue.Name = "lblBalanceValue"
        Me.lblBalanceValue.Size = New System.Drawing.Size(0, 13)
        Me.lblBalanceValue.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Hardware ID"
        '
        'lblLicenseStatus
        '
        Me.lblLicenseStatus.AutoSize = True
        Me.lblLicenseStatus.Location = New System.Drawing.Point(108, 46)
        Me.lblLicenseStatus.Name = "lblLicenseStatus"
        Me.lblLicenseStatus.Size = New System.Drawing.Size(80, 13)
        Me.lblLicenseStatus.TabIndex = 8
        Me.lblLicenseStatus.Text = "N/A"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Server Date"
        '
        'UC_LicenseDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "UC_LicenseDetails"
        Me.Size = New System.Drawing.Size(300, 175)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDaysRemaining As System.Windows.Forms.Label
    Friend WithEvents lblConnectionValue As System.Windows.Forms.Label
    Friend WithEvents lblBalanceValue As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblHardwareID As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblLicenseStatus As System.Windows.Forms.Label

End Class
