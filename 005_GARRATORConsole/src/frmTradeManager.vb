<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtLots4 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPipsUp4 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadChkTP3 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents RadChkTP2 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtLots3 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtLots2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPipsUp3 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadChkTP1 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtPipsUp2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtLots1 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPipsUp1 As Telerik.WinControls.UI.RadTextBox

    ''' <summary>
    ''' A class-level Dim is Private, the same access as the fields that follow.
    ''' </summary>
    Dim _TradeID As Integer
    Private _TradeManagerFormLoadMode As GARRATOR.Base.enTradeManagerFormLoadMode
    ''' <summary>
    ''' This is the only public field among the trade state below, so code outside the form can read
    ''' and set it directly.
    ''' </summary>
    Public IsPreconfiguredLots As Boolean
    Private _allowLotPercentChange As Boolean
    Private _LotSize As Double
    Private _LotPercentRemaining As String
    Private _LotsRemaining As Double

    ''' <summary>
    ''' None of the control fields has an initializer, so each stays Nothing until
    ''' InitializeComponent assigns it. Any code that touches a control must go after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base RadForm dispose its handle and controls even if releasing the
        ' component container throws.
        Try
            ' disposing is False when called from the finalizer, where other managed objects may
            ' already be finalized, so the container is released only on an explicit Dispose. It
            ' is Nothing if nothing was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept last so the form's own handle and child controls stay alive while the container
            ' is disposed.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
