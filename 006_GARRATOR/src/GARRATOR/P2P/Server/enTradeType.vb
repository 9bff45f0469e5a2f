' Lists remotable trade kinds with fixed integer values from 0 through 7.
Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server
<Remotable()> _
Public Enum enTradeType As Integer
	Buy = 0
	Sell = 1
	BuyLimit = 2
	SellLimit = 3
	BuyStop = 4
	SellStop = 5
	Transaction = 6
	Adjustment = 7
End Enum
End Namespace
