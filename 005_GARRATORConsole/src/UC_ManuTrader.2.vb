' Keeps a symbol string, a one-click flag and a size mode for this trading control, and switches
' its four trade buttons off or on together. Disable1 and Enable1 may be called from any thread,
' because each re-runs itself on the control's UI thread before touching the buttons.
Imports System.Windows.Forms
Imports System.Drawing
Imports MetaTraderApi
Imports GARRATOR.P2P
Imports GARRATOR.APIClient

Partial Public Class UC_ManuTrader
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

    Private _symbol As String
    Private _enableOneClickTrading As Boolean
    Private _sizeMode As Int32

#End Region

#Region "Properties"

    Public ReadOnly Property Symbol() As String
        Get
            Return _symbol
        End Get
    End Property

    Public ReadOnly Property RawSymbol() As String
        Get
            ' Symbols longer than six characters are cut to their first six, so "EURUSDm" yields
            ' "EURUSD".
            If _symbol.Length > 6 Then
                Return _symbol.Substring(0, 6)
            Else : Return _symbol
            End If
        End Get
    End Property

    Public Property EnableOneClickTrading() As Boolean
        Get
            Return Me._enableOneClickTrading
        End Get
        Set(ByVal value As Boolean)
            Me._enableOneClickTrading = value
        End Set
    End Property

    Public Property SizeMode() As Int32
        Get
            Return Me._sizeMode
        End Get
        Set(ByVal value As Int32)
            Me._sizeMode = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub Disable1()

        If InvokeRequired Then

            ' Invoke waits while the UI thread runs this same method, where InvokeRequired is
            ' false and the Else branch changes the buttons.
            Invoke(New Disable1_Delegate(AddressOf Disable1))

        Else

            radbtnBuy.Enabled = False
            radbtnSell.Enabled = False
            RadBtnLeft.Enabled = False
            RadBtnRight.Enabled = False

        End If

    End Sub

    Public Sub Enable1()

        If InvokeRequired Then

            Invoke(New Enable1_Delegate(AddressOf Enable1))

        Else

            ' Re-enables exactly the four buttons that Disable1 turns off.
            radbtnBuy.Enabled = True
            radbtnSell.Enabled = True
            RadBtnLeft.Enabled = True
            RadBtnRight.Enabled = True

        End If

    End Sub

#End Region

End Class
