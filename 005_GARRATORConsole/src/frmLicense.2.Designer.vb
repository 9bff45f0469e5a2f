Partial Class frmLicense
    Inherits Telerik.WinControls.UI.RadForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicense))
        Me.lblInfo = New Telerik.WinControls.UI.RadLabel()
        Me.btnOK = New Telerik.WinControls.UI.RadButton()
        Me.lblValue4 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption3 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue2 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption2 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue3 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption4 = New Telerik.WinControls.UI.RadLabel()
        Me.tlpLicense = New System.Windows.Forms.TableLayoutPanel()
        Me.lblValue9 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption9 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue8 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption8 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue7 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption7 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue6 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue5 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption1 = New Telerik.WinControls.UI.RadLabel()
        Me.lblValue1 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption5 = New Telerik.WinControls.UI.RadLabel()
        Me.lblCaption6 = New Telerik.WinControls.UI.RadLabel()
        CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpLicense.SuspendLayout()
        CType(Me.lblValue9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblValue1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCaption6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        '
        '
        Me.lblInfo.RootElement.AccessibleDescription = resources.GetString("lblInfo.RootElement.AccessibleDescription")
        Me.lblInfo.RootElement.AccessibleName = resources.GetString("lblInfo.RootElement.AccessibleName")
        Me.lblInfo.RootElement.Alignment = CType(resources.GetObject("lblInfo.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblInfo.RootElement.AngleTransform = CType(resources.GetObject("lblInfo.RootElement.AngleTransform"), Single)
        Me.lblInfo.RootElement.FlipText = CType(resources.GetObject("lblInfo.RootElement.FlipText"), Boolean)
        Me.lblInfo.RootElement.KeyTip = resources.GetString("lblInfo.RootElement.KeyTip")
        Me.lblInfo.RootElement.Margin = CType(resources.GetObject("lblInfo.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblInfo.RootElement.Padding = CType(resources.GetObject("lblInfo.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblInfo.RootElement.Text = resources.GetString("lblInfo.RootElement.Text")
        Me.lblInfo.RootElement.TextOrientation = CType(resources.GetObject("lblInfo.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblInfo.RootElement.ToolTipText = resources.GetString("lblInfo.RootElement.ToolTipText")
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        '
        '
        Me.btnOK.RootElement.AccessibleDescription = resources.GetString("btnOK.RootElement.AccessibleDescription")
        Me.btnOK.RootElement.AccessibleName = resources.GetString("btnOK.RootElement.AccessibleName")
        Me.btnOK.RootElement.Alignment = CType(resources.GetObject("btnOK.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.btnOK.RootElement.AngleTransform = CType(resources.GetObject("btnOK.RootElement.AngleTransform"), Single)
        Me.btnOK.RootElement.FlipText = CType(resources.GetObject("btnOK.RootElement.FlipText"), Boolean)
        Me.btnOK.RootElement.KeyTip = resources.GetString("btnOK.RootElement.KeyTip")
        Me.btnOK.RootElement.Margin = CType(resources.GetObject("btnOK.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.btnOK.RootElement.Padding = CType(resources.GetObject("btnOK.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.btnOK.RootElement.Text = resources.GetString("btnOK.RootElement.Text")
        Me.btnOK.RootElement.TextOrientation = CType(resources.GetObject("btnOK.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.btnOK.RootElement.ToolTipText = resources.GetString("btnOK.RootElement.ToolTipText")
        '
        'lblValue4
        '
        resources.ApplyResources(Me.lblValue4, "lblValue4")
        Me.lblValue4.Name = "lblValue4"
        '
        '
        '
        Me.lblValue4.RootElement.AccessibleDescription = resources.GetString("lblValue4.RootElement.AccessibleDescription")
        Me.lblValue4.RootElement.AccessibleName = resources.GetString("lblValue4.RootElement.AccessibleName")
        Me.lblValue4.RootElement.Alignment = CType(resources.GetObject("lblValue4.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue4.RootElement.AngleTransform = CType(resources.GetObject("lblValue4.RootElement.AngleTransform"), Single)
        Me.lblValue4.RootElement.FlipText = CType(resources.GetObject("lblValue4.RootElement.FlipText"), Boolean)
        Me.lblValue4.RootElement.KeyTip = resources.GetString("lblValue4.RootElement.KeyTip")
        Me.lblValue4.RootElement.Margin = CType(resources.GetObject("lblValue4.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue4.RootElement.Padding = CType(resources.GetObject("lblValue4.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue4.RootElement.Text = resources.GetString("lblValue4.RootElement.Text")
        Me.lblValue4.RootElement.TextOrientation = CType(resources.GetObject("lblValue4.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue4.RootElement.ToolTipText = resources.GetString("lblValue4.RootElement.ToolTipText")
        '
        'lblCaption3
        '
        resources.ApplyResources(Me.lblCaption3, "lblCaption3")
        Me.lblCaption3.Name = "lblCaption3"
        '
        '
        '
        Me.lblCaption3.RootElement.AccessibleDescription = resources.GetString("lblCaption3.RootElement.AccessibleDescription")
        Me.lblCaption3.RootElement.AccessibleName = resources.GetString("lblCaption3.RootElement.AccessibleName")
        Me.lblCaption3.RootElement.Alignment = CType(resources.GetObject("lblCaption3.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption3.RootElement.AngleTransform = CType(resources.GetObject("lblCaption3.RootElement.AngleTransform"), Single)
        Me.lblCaption3.RootElement.FlipText = CType(resources.GetObject("lblCaption3.RootElement.FlipText"), Boolean)
        Me.lblCaption3.RootElement.KeyTip = resources.GetString("lblCaption3.RootElement.KeyTip")
        Me.lblCaption3.RootElement.Margin = CType(resources.GetObject("lblCaption3.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption3.RootElement.Padding = CType(resources.GetObject("lblCaption3.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption3.RootElement.Text = resources.GetString("lblCaption3.RootElement.Text")
        Me.lblCaption3.RootElement.TextOrientation = CType(resources.GetObject("lblCaption3.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption3.RootElement.ToolTipText = resources.GetString("lblCaption3.RootElement.ToolTipText")
        '
        'lblValue2
        '
        resources.ApplyResources(Me.lblValue2, "lblValue2")
        Me.lblValue2.Name = "lblValue2"
        '
        '
        '
        Me.lblValue2.RootElement.AccessibleDescription = resources.GetString("lblValue2.RootElement.AccessibleDescription")
        Me.lblValue2.RootElement.AccessibleName = resources.GetString("lblValue2.RootElement.AccessibleName")
        Me.lblValue2.RootElement.Alignment = CType(resources.GetObject("lblValue2.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue2.RootElement.AngleTransform = CType(resources.GetObject("lblValue2.RootElement.AngleTransform"), Single)
        Me.lblValue2.RootElement.FlipText = CType(resources.GetObject("lblValue2.RootElement.FlipText"), Boolean)
        Me.lblValue2.RootElement.KeyTip = resources.GetString("lblValue2.RootElement.KeyTip")
        Me.lblValue2.RootElement.Margin = CType(resources.GetObject("lblValue2.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue2.RootElement.Padding = CType(resources.GetObject("lblValue2.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue2.RootElement.Text = resources.GetString("lblValue2.RootElement.Text")
        Me.lblValue2.RootElement.TextOrientation = CType(resources.GetObject("lblValue2.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue2.RootElement.ToolTipText = resources.GetString("lblValue2.RootElement.ToolTipText")
        '
        'lblCaption2
        '
        resources.ApplyResources(Me.lblCaption2, "lblCaption2")
        Me.lblCaption2.Name = "lblCaption2"
        '
        '
        '
        Me.lblCaption2.RootElement.AccessibleDescription = resources.GetString("lblCaption2.RootElement.AccessibleDescription")
        Me.lblCaption2.RootElement.AccessibleName = resources.GetString("lblCaption2.RootElement.AccessibleName")
        Me.lblCaption2.RootElement.Alignment = CType(resources.GetObject("lblCaption2.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption2.RootElement.AngleTransform = CType(resources.GetObject("lblCaption2.RootElement.AngleTransform"), Single)
        Me.lblCaption2.RootElement.FlipText = CType(resources.GetObject("lblCaption2.RootElement.FlipText"), Boolean)
        Me.lblCaption2.RootElement.KeyTip = resources.GetString("lblCaption2.RootElement.KeyTip")
        Me.lblCaption2.RootElement.Margin = CType(resources.GetObject("lblCaption2.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption2.RootElement.Padding = CType(resources.GetObject("lblCaption2.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption2.RootElement.Text = resources.GetString("lblCaption2.RootElement.Text")
        Me.lblCaption2.RootElement.TextOrientation = CType(resources.GetObject("lblCaption2.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption2.RootElement.ToolTipText = resources.GetString("lblCaption2.RootElement.ToolTipText")
        '
        'lblValue3
        '
        resources.ApplyResources(Me.lblValue3, "lblValue3")
        Me.lblValue3.Name = "lblValue3"
        '
        '
        '
        Me.lblValue3.RootElement.AccessibleDescription = resources.GetString("lblValue3.RootElement.AccessibleDescription")
        Me.lblValue3.RootElement.AccessibleName = resources.GetString("lblValue3.RootElement.AccessibleName")
        Me.lblValue3.RootElement.Alignment = CType(resources.GetObject("lblValue3.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue3.RootElement.AngleTransform = CType(resources.GetObject("lblValue3.RootElement.AngleTransform"), Single)
        Me.lblValue3.RootElement.FlipText = CType(resources.GetObject("lblValue3.RootElement.FlipText"), Boolean)
        Me.lblValue3.RootElement.KeyTip = resources.GetString("lblValue3.RootElement.KeyTip")
        Me.lblValue3.RootElement.Margin = CType(resources.GetObject("lblValue3.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue3.RootElement.Padding = CType(resources.GetObject("lblValue3.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue3.RootElement.Text = resources.GetString("lblValue3.RootElement.Text")
        Me.lblValue3.RootElement.TextOrientation = CType(resources.GetObject("lblValue3.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue3.RootElement.ToolTipText = resources.GetString("lblValue3.RootElement.ToolTipText")
        '
        'lblCaption4
        '
        resources.ApplyResources(Me.lblCaption4, "lblCaption4")
        Me.lblCaption4.Name = "lblCaption4"
        '
        '
        '
        Me.lblCaption4.RootElement.AccessibleDescription = resources.GetString("lblCaption4.RootElement.AccessibleDescription")
        Me.lblCaption4.RootElement.AccessibleName = resources.GetString("lblCaption4.RootElement.AccessibleName")
        Me.lblCaption4.RootElement.Alignment = CType(resources.GetObject("lblCaption4.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption4.RootElement.AngleTransform = CType(resources.GetObject("lblCaption4.RootElement.AngleTransform"), Single)
        Me.lblCaption4.RootElement.FlipText = CType(resources.GetObject("lblCaption4.RootElement.FlipText"), Boolean)
        Me.lblCaption4.RootElement.KeyTip = resources.GetString("lblCaption4.RootElement.KeyTip")
        Me.lblCaption4.RootElement.Margin = CType(resources.GetObject("lblCaption4.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption4.RootElement.Padding = CType(resources.GetObject("lblCaption4.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption4.RootElement.Text = resources.GetString("lblCaption4.RootElement.Text")
        Me.lblCaption4.RootElement.TextOrientation = CType(resources.GetObject("lblCaption4.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption4.RootElement.ToolTipText = resources.GetString("lblCaption4.RootElement.ToolTipText")
        '
        'tlpLicense
        '
        resources.ApplyResources(Me.tlpLicense, "tlpLicense")
        Me.tlpLicense.Controls.Add(Me.lblValue9, 1, 8)
        Me.tlpLicense.Controls.Add(Me.lblCaption9, 0, 8)
        Me.tlpLicense.Controls.Add(Me.lblValue8, 1, 7)
        Me.tlpLicense.Controls.Add(Me.lblCaption8, 0, 7)
        Me.tlpLicense.Controls.Add(Me.lblValue7, 1, 6)
        Me.tlpLicense.Controls.Add(Me.lblCaption7, 0, 6)
        Me.tlpLicense.Controls.Add(Me.lblValue6, 1, 5)
        Me.tlpLicense.Controls.Add(Me.lblValue5, 1, 4)
        Me.tlpLicense.Controls.Add(Me.lblCaption1, 0, 0)
        Me.tlpLicense.Controls.Add(Me.lblValue1, 1, 0)
        Me.tlpLicense.Controls.Add(Me.lblCaption4, 0, 3)
        Me.tlpLicense.Controls.Add(Me.lblValue2, 1, 1)
        Me.tlpLicense.Controls.Add(Me.lblCaption2, 0, 1)
        Me.tlpLicense.Controls.Add(Me.lblValue4, 1, 3)
        Me.tlpLicense.Controls.Add(Me.lblCaption3, 0, 2)
        Me.tlpLicense.Controls.Add(Me.lblValue3, 1, 2)
        Me.tlpLicense.Controls.Add(Me.lblCaption5, 0, 4)
        Me.tlpLicense.Controls.Add(Me.lblCaption6, 0, 5)
        Me.tlpLicense.Name = "tlpLicense"
        '
        'lblValue9
        '
        resources.ApplyResources(Me.lblValue9, "lblValue9")
        Me.lblValue9.Name = "lblValue9"
        '
        '
        '
        Me.lblValue9.RootElement.AccessibleDescription = resources.GetString("lblValue9.RootElement.AccessibleDescription")
        Me.lblValue9.RootElement.AccessibleName = resources.GetString("lblValue9.RootElement.AccessibleName")
        Me.lblValue9.RootElement.Alignment = CType(resources.GetObject("lblValue9.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue9.RootElement.AngleTransform = CType(resources.GetObject("lblValue9.RootElement.AngleTransform"), Single)
        Me.lblValue9.RootElement.FlipText = CType(resources.GetObject("lblValue9.RootElement.FlipText"), Boolean)
        Me.lblValue9.RootElement.KeyTip = resources.GetString("lblValue9.RootElement.KeyTip")
        Me.lblValue9.RootElement.Margin = CType(resources.GetObject("lblValue9.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue9.RootElement.Padding = CType(resources.GetObject("lblValue9.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue9.RootElement.Text = resources.GetString("lblValue9.RootElement.Text")
        Me.lblValue9.RootElement.TextOrientation = CType(resources.GetObject("lblValue9.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue9.RootElement.ToolTipText = resources.GetString("lblValue9.RootElement.ToolTipText")
        '
        'lblCaption9
        '
        resources.ApplyResources(Me.lblCaption9, "lblCaption9")
        Me.lblCaption9.Name = "lblCaption9"
        '
        '
        '
        Me.lblCaption9.RootElement.AccessibleDescription = resources.GetString("lblCaption9.RootElement.AccessibleDescription")
        Me.lblCaption9.RootElement.AccessibleName = resources.GetString("lblCaption9.RootElement.AccessibleName")
        Me.lblCaption9.RootElement.Alignment = CType(resources.GetObject("lblCaption9.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption9.RootElement.AngleTransform = CType(resources.GetObject("lblCaption9.RootElement.AngleTransform"), Single)
        Me.lblCaption9.RootElement.FlipText = CType(resources.GetObject("lblCaption9.RootElement.FlipText"), Boolean)
        Me.lblCaption9.RootElement.KeyTip = resources.GetString("lblCaption9.RootElement.KeyTip")
        Me.lblCaption9.RootElement.Margin = CType(resources.GetObject("lblCaption9.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption9.RootElement.Padding = CType(resources.GetObject("lblCaption9.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption9.RootElement.Text = resources.GetString("lblCaption9.RootElement.Text")
        Me.lblCaption9.RootElement.TextOrientation = CType(resources.GetObject("lblCaption9.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption9.RootElement.ToolTipText = resources.GetString("lblCaption9.RootElement.ToolTipText")
        '
        'lblValue8
        '
        resources.ApplyResources(Me.lblValue8, "lblValue8")
        Me.lblValue8.Name = "lblValue8"
        '
        '
        '
        Me.lblValue8.RootElement.AccessibleDescription = resources.GetString("lblValue8.RootElement.AccessibleDescription")
        Me.lblValue8.RootElement.AccessibleName = resources.GetString("lblValue8.RootElement.AccessibleName")
        Me.lblValue8.RootElement.Alignment = CType(resources.GetObject("lblValue8.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue8.RootElement.AngleTransform = CType(resources.GetObject("lblValue8.RootElement.AngleTransform"), Single)
        Me.lblValue8.RootElement.FlipText = CType(resources.GetObject("lblValue8.RootElement.FlipText"), Boolean)
        Me.lblValue8.RootElement.KeyTip = resources.GetString("lblValue8.RootElement.KeyTip")
        Me.lblValue8.RootElement.Margin = CType(resources.GetObject("lblValue8.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue8.RootElement.Padding = CType(resources.GetObject("lblValue8.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue8.RootElement.Text = resources.GetString("lblValue8.RootElement.Text")
        Me.lblValue8.RootElement.TextOrientation = CType(resources.GetObject("lblValue8.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue8.RootElement.ToolTipText = resources.GetString("lblValue8.RootElement.ToolTipText")
        '
        'lblCaption8
        '
        resources.ApplyResources(Me.lblCaption8, "lblCaption8")
        Me.lblCaption8.Name = "lblCaption8"
        '
        '
        '
        Me.lblCaption8.RootElement.AccessibleDescription = resources.GetString("lblCaption8.RootElement.AccessibleDescription")
        Me.lblCaption8.RootElement.AccessibleName = resources.GetString("lblCaption8.RootElement.AccessibleName")
        Me.lblCaption8.RootElement.Alignment = CType(resources.GetObject("lblCaption8.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption8.RootElement.AngleTransform = CType(resources.GetObject("lblCaption8.RootElement.AngleTransform"), Single)
        Me.lblCaption8.RootElement.FlipText = CType(resources.GetObject("lblCaption8.RootElement.FlipText"), Boolean)
        Me.lblCaption8.RootElement.KeyTip = resources.GetString("lblCaption8.RootElement.KeyTip")
        Me.lblCaption8.RootElement.Margin = CType(resources.GetObject("lblCaption8.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption8.RootElement.Padding = CType(resources.GetObject("lblCaption8.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption8.RootElement.Text = resources.GetString("lblCaption8.RootElement.Text")
        Me.lblCaption8.RootElement.TextOrientation = CType(resources.GetObject("lblCaption8.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption8.RootElement.ToolTipText = resources.GetString("lblCaption8.RootElement.ToolTipText")
        '
        'lblValue7
        '
        resources.ApplyResources(Me.lblValue7, "lblValue7")
        Me.lblValue7.Name = "lblValue7"
        '
        '
        '
        Me.lblValue7.RootElement.AccessibleDescription = resources.GetString("lblValue7.RootElement.AccessibleDescription")
        Me.lblValue7.RootElement.AccessibleName = resources.GetString("lblValue7.RootElement.AccessibleName")
        Me.lblValue7.RootElement.Alignment = CType(resources.GetObject("lblValue7.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue7.RootElement.AngleTransform = CType(resources.GetObject("lblValue7.RootElement.AngleTransform"), Single)
        Me.lblValue7.RootElement.FlipText = CType(resources.GetObject("lblValue7.RootElement.FlipText"), Boolean)
        Me.lblValue7.RootElement.KeyTip = resources.GetString("lblValue7.RootElement.KeyTip")
        Me.lblValue7.RootElement.Margin = CType(resources.GetObject("lblValue7.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue7.RootElement.Padding = CType(resources.GetObject("lblValue7.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue7.RootElement.Text = resources.GetString("lblValue7.RootElement.Text")
        Me.lblValue7.RootElement.TextOrientation = CType(resources.GetObject("lblValue7.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue7.RootElement.ToolTipText = resources.GetString("lblValue7.RootElement.ToolTipText")
        '
        'lblCaption7
        '
        resources.ApplyResources(Me.lblCaption7, "lblCaption7")
        Me.lblCaption7.Name = "lblCaption7"
        '
        '
        '
        Me.lblCaption7.RootElement.AccessibleDescription = resources.GetString("lblCaption7.RootElement.AccessibleDescription")
        Me.lblCaption7.RootElement.AccessibleName = resources.GetString("lblCaption7.RootElement.AccessibleName")
        Me.lblCaption7.RootElement.Alignment = CType(resources.GetObject("lblCaption7.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption7.RootElement.AngleTransform = CType(resources.GetObject("lblCaption7.RootElement.AngleTransform"), Single)
        Me.lblCaption7.RootElement.FlipText = CType(resources.GetObject("lblCaption7.RootElement.FlipText"), Boolean)
        Me.lblCaption7.RootElement.KeyTip = resources.GetString("lblCaption7.RootElement.KeyTip")
        Me.lblCaption7.RootElement.Margin = CType(resources.GetObject("lblCaption7.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption7.RootElement.Padding = CType(resources.GetObject("lblCaption7.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption7.RootElement.Text = resources.GetString("lblCaption7.RootElement.Text")
        Me.lblCaption7.RootElement.TextOrientation = CType(resources.GetObject("lblCaption7.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption7.RootElement.ToolTipText = resources.GetString("lblCaption7.RootElement.ToolTipText")
        '
        'lblValue6
        '
        resources.ApplyResources(Me.lblValue6, "lblValue6")
        Me.lblValue6.Name = "lblValue6"
        '
        '
        '
        Me.lblValue6.RootElement.AccessibleDescription = resources.GetString("lblValue6.RootElement.AccessibleDescription")
        Me.lblValue6.RootElement.AccessibleName = resources.GetString("lblValue6.RootElement.AccessibleName")
        Me.lblValue6.RootElement.Alignment = CType(resources.GetObject("lblValue6.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue6.RootElement.AngleTransform = CType(resources.GetObject("lblValue6.RootElement.AngleTransform"), Single)
        Me.lblValue6.RootElement.FlipText = CType(resources.GetObject("lblValue6.RootElement.FlipText"), Boolean)
        Me.lblValue6.RootElement.KeyTip = resources.GetString("lblValue6.RootElement.KeyTip")
        Me.lblValue6.RootElement.Margin = CType(resources.GetObject("lblValue6.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue6.RootElement.Padding = CType(resources.GetObject("lblValue6.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue6.RootElement.Text = resources.GetString("lblValue6.RootElement.Text")
        Me.lblValue6.RootElement.TextOrientation = CType(resources.GetObject("lblValue6.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue6.RootElement.ToolTipText = resources.GetString("lblValue6.RootElement.ToolTipText")
        '
        'lblValue5
        '
        resources.ApplyResources(Me.lblValue5, "lblValue5")
        Me.lblValue5.Name = "lblValue5"
        '
        '
        '
        Me.lblValue5.RootElement.AccessibleDescription = resources.GetString("lblValue5.RootElement.AccessibleDescription")
        Me.lblValue5.RootElement.AccessibleName = resources.GetString("lblValue5.RootElement.AccessibleName")
        Me.lblValue5.RootElement.Alignment = CType(resources.GetObject("lblValue5.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue5.RootElement.AngleTransform = CType(resources.GetObject("lblValue5.RootElement.AngleTransform"), Single)
        Me.lblValue5.RootElement.FlipText = CType(resources.GetObject("lblValue5.RootElement.FlipText"), Boolean)
        Me.lblValue5.RootElement.KeyTip = resources.GetString("lblValue5.RootElement.KeyTip")
        Me.lblValue5.RootElement.Margin = CType(resources.GetObject("lblValue5.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue5.RootElement.Padding = CType(resources.GetObject("lblValue5.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue5.RootElement.Text = resources.GetString("lblValue5.RootElement.Text")
        Me.lblValue5.RootElement.TextOrientation = CType(resources.GetObject("lblValue5.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue5.RootElement.ToolTipText = resources.GetString("lblValue5.RootElement.ToolTipText")
        '
        'lblCaption1
        '
        resources.ApplyResources(Me.lblCaption1, "lblCaption1")
        Me.lblCaption1.Name = "lblCaption1"
        '
        '
        '
        Me.lblCaption1.RootElement.AccessibleDescription = resources.GetString("lblCaption1.RootElement.AccessibleDescription")
        Me.lblCaption1.RootElement.AccessibleName = resources.GetString("lblCaption1.RootElement.AccessibleName")
        Me.lblCaption1.RootElement.Alignment = CType(resources.GetObject("lblCaption1.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption1.RootElement.AngleTransform = CType(resources.GetObject("lblCaption1.RootElement.AngleTransform"), Single)
        Me.lblCaption1.RootElement.FlipText = CType(resources.GetObject("lblCaption1.RootElement.FlipText"), Boolean)
        Me.lblCaption1.RootElement.KeyTip = resources.GetString("lblCaption1.RootElement.KeyTip")
        Me.lblCaption1.RootElement.Margin = CType(resources.GetObject("lblCaption1.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption1.RootElement.Padding = CType(resources.GetObject("lblCaption1.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption1.RootElement.Text = resources.GetString("lblCaption1.RootElement.Text")
        Me.lblCaption1.RootElement.TextOrientation = CType(resources.GetObject("lblCaption1.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption1.RootElement.ToolTipText = resources.GetString("lblCaption1.RootElement.ToolTipText")
        '
        'lblValue1
        '
        resources.ApplyResources(Me.lblValue1, "lblValue1")
        Me.lblValue1.Name = "lblValue1"
        '
        '
        '
        Me.lblValue1.RootElement.AccessibleDescription = resources.GetString("lblValue1.RootElement.AccessibleDescription")
        Me.lblValue1.RootElement.AccessibleName = resources.GetString("lblValue1.RootElement.AccessibleName")
        Me.lblValue1.RootElement.Alignment = CType(resources.GetObject("lblValue1.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblValue1.RootElement.AngleTransform = CType(resources.GetObject("lblValue1.RootElement.AngleTransform"), Single)
        Me.lblValue1.RootElement.FlipText = CType(resources.GetObject("lblValue1.RootElement.FlipText"), Boolean)
        Me.lblValue1.RootElement.KeyTip = resources.GetString("lblValue1.RootElement.KeyTip")
        Me.lblValue1.RootElement.Margin = CType(resources.GetObject("lblValue1.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblValue1.RootElement.Padding = CType(resources.GetObject("lblValue1.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblValue1.RootElement.Text = resources.GetString("lblValue1.RootElement.Text")
        Me.lblValue1.RootElement.TextOrientation = CType(resources.GetObject("lblValue1.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblValue1.RootElement.ToolTipText = resources.GetString("lblValue1.RootElement.ToolTipText")
        '
        'lblCaption5
        '
        resources.ApplyResources(Me.lblCaption5, "lblCaption5")
        Me.lblCaption5.Name = "lblCaption5"
        '
        '
        '
        Me.lblCaption5.RootElement.AccessibleDescription = resources.GetString("lblCaption5.RootElement.AccessibleDescription")
        Me.lblCaption5.RootElement.AccessibleName = resources.GetString("lblCaption5.RootElement.AccessibleName")
        Me.lblCaption5.RootElement.Alignment = CType(resources.GetObject("lblCaption5.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption5.RootElement.AngleTransform = CType(resources.GetObject("lblCaption5.RootElement.AngleTransform"), Single)
        Me.lblCaption5.RootElement.FlipText = CType(resources.GetObject("lblCaption5.RootElement.FlipText"), Boolean)
        Me.lblCaption5.RootElement.KeyTip = resources.GetString("lblCaption5.RootElement.KeyTip")
        Me.lblCaption5.RootElement.Margin = CType(resources.GetObject("lblCaption5.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption5.RootElement.Padding = CType(resources.GetObject("lblCaption5.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption5.RootElement.Text = resources.GetString("lblCaption5.RootElement.Text")
        Me.lblCaption5.RootElement.TextOrientation = CType(resources.GetObject("lblCaption5.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption5.RootElement.ToolTipText = resources.GetString("lblCaption5.RootElement.ToolTipText")
        '
        'lblCaption6
        '
        resources.ApplyResources(Me.lblCaption6, "lblCaption6")
        Me.lblCaption6.Name = "lblCaption6"
        '
        '
        '
        Me.lblCaption6.RootElement.AccessibleDescription = resources.GetString("lblCaption6.RootElement.AccessibleDescription")
        Me.lblCaption6.RootElement.AccessibleName = resources.GetString("lblCaption6.RootElement.AccessibleName")
        Me.lblCaption6.RootElement.Alignment = CType(resources.GetObject("lblCaption6.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.lblCaption6.RootElement.AngleTransform = CType(resources.GetObject("lblCaption6.RootElement.AngleTransform"), Single)
        Me.lblCaption6.RootElement.FlipText = CType(resources.GetObject("lblCaption6.RootElement.FlipText"), Boolean)
        Me.lblCaption6.RootElement.KeyTip = resources.GetString("lblCaption6.RootElement.KeyTip")
        Me.lblCaption6.RootElement.Margin = CType(resources.GetObject("lblCaption6.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.lblCaption6.RootElement.Padding = CType(resources.GetObject("lblCaption6.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.lblCaption6.RootElement.Text = resources.GetString("lblCaption6.RootElement.Text")
        Me.lblCaption6.RootElement.TextOrientation = CType(resources.GetObject("lblCaption6.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.lblCaption6.RootElement.ToolTipText = resources.GetString("lblCaption6.RootElement.ToolTipText")
        '
        'frmLicense
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.tlpLicense)
        Me.Name = "frmLicense"
        '
        '
        '
        Me.RootElement.AccessibleDescription = resources.GetString("$this.RootElement.AccessibleDescription")
        Me.RootElement.AccessibleName = resources.GetString("$this.RootElement.AccessibleName")
        Me.RootElement.Alignment = CType(resources.GetObject("$this.RootElement.Alignment"), System.Drawing.ContentAlignment)
        Me.RootElement.AngleTransform = CType(resources.GetObject("$this.RootElement.AngleTransform"), Single)
        Me.RootElement.ApplyShapeToControl = True
        Me.RootElement.FlipText = CType(resources.GetObject("$this.RootElement.FlipText"), Boolean)
        Me.RootElement.KeyTip = resources.GetString("$this.RootElement.KeyTip")
        Me.RootElement.Margin = CType(resources.GetObject("$this.RootElement.Margin"), System.Windows.Forms.Padding)
        Me.RootElement.Padding = CType(resources.GetObject("$this.RootElement.Padding"), System.Windows.Forms.Padding)
        Me.RootElement.Text = resources.GetString("$this.RootElement.Text")
        Me.RootElement.TextOrientation = CType(resources.GetObject("$this.RootElement.TextOrientation"), System.Windows.Forms.Orientation)
        Me.RootElement.ToolTipText = resources.GetString("$this.RootElement.ToolTipText")
        CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpLicense.ResumeLayout(False)
        Me.tlpLicense.PerformLayout()
        CType(Me.lblValue9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblValue1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCaption6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
