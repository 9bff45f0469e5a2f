Imports GARRATOR.Base
Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

#Region " properties "

    Public Property TicketNumber As Integer
    Public Property TradeManager As TradeManager
    Public Property LotSize As Double
        Get
            Return _LotSize
        End Get
        Set(value As Double)
            _LotSize = value
            ' Each assignment overwrites txtLots2 using current-culture formatting, so 0.1 may
            ' appear as "0,1".
            txtLots2.Text = value.ToString
        End Set
    End Property
    Public Property Symbol As String
        Get
            Return _Symbol
        End Get
        Set(value As String)
            _Symbol = value
            ' In VB, Nothing compares equal to String.Empty, so an empty or Nothing symbol leaves
            ' the label's previous text in place and shows no notification.
            If _Symbol <> String.Empty Then
                lblSymbol.Text = value
                ' This check runs on every assignment, so assigning the same matching symbol twice
                ' shows the notification twice.
                If Symbol = ET.Item(252884) Then
                    ShowNotification(ET.Item(252914) & Title)
                End If
            End If
        End Set
    End Property
    Public Property MinLot As Double

#End Region

#Region " privates "

    Private _Symbol As String
#End Region

#Region " methods "

    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal ShowMode As enTradeManagerFormLoadMode) As DialogResult
        ' The mode is applied before the form is shown. The base ShowDialog overloads stay
        ' callable but skip LoadForm.
        LoadForm(ShowMode)
        SetParent(Owner)
        Return MyBase.ShowDialog
    End Function

#End Region

End Class
