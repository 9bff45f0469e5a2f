Namespace Global.GARRATOR.LanguageFile

    ''' <summary>
    ''' The trade-type captions of the P2P trade window: the names of the signal's enTradeType, which
    ''' is how that window shows the type.
    ''' </summary>
    Public NotInheritable Class Messages
        Public Const [Long] As String = "Buy"
        Public Const [Short] As String = "Sell"
        Public Const PENDING_BUYLIMIT As String = "BuyLimit"
        Public Const PENDING_SELLLIMIT As String = "SellLimit"
        Public Const PENDING_BUYSTOP As String = "BuyStop"
        Public Const PENDING_SELLSTOP As String = "SellStop"
    End Class

End Namespace
