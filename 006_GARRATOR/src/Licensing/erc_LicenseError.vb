''' <summary>
''' The protection layer's licence-error reporter. Its numbered strings stay hidden (a lookup
''' returns no text); its check reports a licence error unless the product's licence provider
''' grants a licence.
''' </summary>
<System.ComponentModel.LicenseProvider(GetType(GARRATOR.P2P.GARRATOR_P2PLicenseProvider))>
Friend NotInheritable Class erc_LicenseError

    Friend Shared Function eGh4IvgxS(ByVal id As Integer) As String
        Return String.Empty
    End Function

    Friend Shared Function esyp8l3JB(ByVal id As Integer) As Boolean
        Return Not System.ComponentModel.LicenseManager.IsValid(GetType(erc_LicenseError))
    End Function
End Class
