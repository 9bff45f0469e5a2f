' Converts a list of closed trade history entries into the server's ticket type and sends them
' through an asynchronous publication proxy, together with the configured username, the account
' number and the broker name. The constructor only validates the license and stores its inputs.
' Publish does all the work and can be called more than once, and each call re-sends the whole
' stored list. An empty list sends nothing.
#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.EventArgs

Imports RemObjects.SDK
Imports GARRATOR.Base.Data
Imports GARRATOR.Base.Objects
Imports GARRATOR.P2P.Server
Imports GARRATOR.Base

#End Region

#Region ".NET"

Namespace GARRATOR.P2P
''' <summary>
'''  Send nofitication to a client that a position is closed
''' </summary>
''' <version>1.0.0</version>

<LicenseProvider(GetType(RemObjects.SDK.SDKLicenseProvider))> _
Partial Public Class clsClosedTradePublisher

#Region "Local variables"

    Private _bid As Double
    Private _ask As Double
    Private _stoplevel As Double
    Private _freezelevel As Double
    Private _tickValue As Double
    Private _accountnumber As Double
    Private _brokername As String
    ''' <summary>
    ''' This holds the caller's list itself, so Publish sends whatever entries the list contains at
    ''' the moment it is called, not at construction.
    ''' </summary>
    Private _closePositions As List(Of TicketHistoryEntity)
    Private _profit As Double
    Private _balance As Double
    Private _accounttype As String
    Private _currency As String

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Create new instance of clsClosedTradePublisher class
    ''' </summary>
    ''' <param name="Server">
    ''' Proxy to Server
    ''' </param>
    ''' <param name="AccountNumber">
    ''' Account number
    ''' </param>
    Public Sub New(ByVal Server As P2P_PublicationService_AsyncProxy,
                   ByVal Message As Message,
                   ByVal Channel As SuperTcpClientChannel,
                   ByVal AccountNumber As Double,
                   ByVal BrokerName As String,
                   ByVal ClosedPositions As List(Of TicketHistoryEntity),
                    ByVal AccountType As String,
                    ByVal Currency As String)

        ' The license check runs before any field is set, so a failed check throws out of the
        ' constructor and leaves no usable instance.
        LicenseManager.Validate(GetType(clsClosedTradePublisher))

        Me._serverProxy = Server
        Me._brokername = BrokerName
        Me._closePositions = ClosedPositions
        Me._accounttype = AccountType
        Me._currency = Currency
        Me._accountnumber = AccountNumber

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    '''  Push closed positions to the client
    ''' </summary>
    Public Sub Publish()

        ' With zero entries, no array is built and no server call is made.
        If Me._closePositions.Count <> 0 Then

            ' Only socket and super-channel exceptions raised while starting the asynchronous call
            ' are caught, and nothing more is done with them. Any other exception, such as one
            ' from a Nothing list, leaves Publish. No callback or state is passed, so nothing here
            ' reads the server's reply.
            Try

                '''''''''''''''''''''''''''''''''''''
                'CONVERT List(of TicketHistoryEntity)
                ' to Array Of TicketHistoryEntity()
                '***********************************

                Dim arrClosedPositiionsTemp(Me._closePositions.Count) As TicketHistoryEntity

                ' The array returned by ToArray replaces the one just declared, so its length is
                ' exactly the list count.
                arrClosedPositiionsTemp = Me._closePositions.ToArray()

                ' The upper bound is Count - 1, so the ticket array has the same length as the
                ' entry array.
                Dim arrClosedPositiions(arrClosedPositiionsTemp.Count - 1) As P2P.Server.Ticket

                Dim i As Integer = 0

                For Each openPosition As TicketHistoryEntity In arrClosedPositiionsTemp

                    ' Nothing entries are skipped without advancing i, so the filled tickets stay
                    ' packed at the front and the trailing slots remain Nothing. For example, with
                    ' three entries where the middle one is Nothing, slots 0 and 1 are filled and
                    ' slot 2 is Nothing.
                    If Not openPosition Is Nothing Then

                        '''''''''''''''''''''''''''''''''''''
                        'CREATE ARRAY OF TicketHistoryEntity()
                        '*************************************
                        arrClosedPositiions(i) = New P2P.Server.Ticket
                        With arrClosedPositiions(i)
                            .Symbol = openPosition.Symbol
                            .TicketNumber = openPosition.TicketNumber
                            .Comment = openPosition.Comment
                            .LotSize = openPosition.LotSize
                            .Magic = openPosition.MagicNumber
                            .OpenDateTime = openPosition.OpenDateTime
                            .OpenPrice = openPosition.OpenPrice
                            .Profit = openPosition.Profit
                            .CloseDateTime = openPosition.CloseDateTime
                            .ClosePrice = openPosition.ClosePrice
                            ' Direction is mapped by number, so 3 becomes SellLimit. A value
                            ' outside 0 to 7 matches no case and leaves OrderType at its default.
                            Select Case openPosition.Direction
                                Case 0
                                    .OrderType = enTradeType.Buy
                                Case 1
                                    .OrderType = enTradeType.Sell
                                Case 2
                                    .OrderType = enTradeType.BuyLimit
                                Case 3
                                    .OrderType = enTradeType.SellLimit
                                Case 4
                                    .OrderType = enTradeType.BuyStop
                                Case 5
                                    .OrderType = enTradeType.SellStop
                                Case 6
                                    .OrderType = enTradeType.Transaction
                                Case 7
                                    .OrderType = enTradeType.Adjustment
                            End Select
                            .SLPrice = openPosition.StopLossPrice
                            .TPPrice = openPosition.TakeProfitPrice
                        End With
                        ' i counts only the non-Nothing entries that have been copied, so it is
                        ' always the next free slot.
                        i += 1

                    End If

                Next

                'SEND NOTIFICATION TO C# CLIENT
                '******************************

                Me._serverProxy.BeginPublishClosedTrade(Settings.Instance.Username, Me._accountnumber, Me._brokername, arrClosedPositiions, Nothing, Nothing)

            Catch ex As Net.Sockets.SocketException

            Catch ex As RemObjects.SDK.SuperChannelException

            End Try

        End If

    End Sub

#End Region

End Class

End Namespace

#End Region
