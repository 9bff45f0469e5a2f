' The licence providers that the P2P classes name. Each is the product's licensing provider
' (eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd) under the name its users give it: it grants only for a
' licence that eiowYSLuNgTwMUVuTd reads and verifies, and refuses otherwise.

Namespace GARRATOR.P2P
    ''' <summary>Named by clsAccountConnectedNotifier.</summary>
    Friend Class GARRATOR_P2PLicenseProvider
        Inherits eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd
    End Class
End Namespace

Namespace GARRATOR.cLicenses
    ''' <summary>Named by clsAccountPublisher.</summary>
    Friend Class clsFXAccountsLicenseProvider
        Inherits eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd
    End Class
End Namespace
