#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.EventArgs

Imports RemObjects.SDK

Imports GARRATOR.P2P.Server
Imports GARRATOR.Base

#End Region

#Region ".NET"

Namespace GARRATOR.P2P
''' <summary>
''' Class which is responsable for closing a trading signal
''' </summary>
''' <version>1.0.0</version>
<LicenseProvider(GetType(RemObjects.SDK.SDKLicenseProvider))> _
Partial Public Class clsCloseSignalSender

#Region "Local variables"

    Private _moduleNumber As Integer
    Private _ticket As Integer
    Private _closePrice As Double
    Private _closeMessage As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Create new instance of class responsable for closing a trading signal
    ''' </summary>
    Public Sub New(ByVal Server As GARRATOR_P2PService_AsyncProxy,
                   ByVal AccountNumber As Integer,
                   ByVal Ticket As Integer,
                   ByVal ClosePrice As Double,
                   ByVal CloseMessage As String)

        ' Validate throws a LicenseException when no valid license is found, so no proxy or values
        ' are stored without one.
        LicenseManager.Validate(GetType(clsCloseSignalSender))

        Me._serverProxy = Server
        ' The AccountNumber argument is kept as _moduleNumber and sent in that place in the close
        ' call.
        Me._moduleNumber = AccountNumber
        Me._ticket = Ticket
        Me._closePrice = ClosePrice
        Me._closeMessage = CloseMessage

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    '''  Send the close of a trading signal to the server
    ''' </summary>
    Public Sub CloseSignal()

        ' Socket and channel exceptions are dropped here. Any other exception reaches the caller.
        Try

            'CLOSE TRADING SIGNAL
            '********************
            Me._serverProxy.BeginCloseTradeSignal(Settings.Instance.Username, Me._moduleNumber, Me._ticket, Me._closePrice, Me._closeMessage, Nothing, Nothing)

        Catch ex As Net.Sockets.SocketException

        Catch ex As RemObjects.SDK.SuperChannelException

        End Try

    End Sub

#End Region

End Class

End Namespace

#End Region
