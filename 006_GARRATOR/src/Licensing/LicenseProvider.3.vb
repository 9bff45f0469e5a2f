Namespace Licensing
Partial Friend Class LicenseProvider
    Inherits System.ComponentModel.LicenseProvider

    ''' <summary>What the verification checks do when a licence is due for verification or expires.</summary>
    Friend Class LicenseOptions
        Friend RecheckOnExpiry As Boolean
        Friend UseLicenseDialog As Boolean
        Friend ExpiredMessage As Object = ""
        ''' <summary>The date by which the licence must have been verified.</summary>
        Friend VerificationDate As DateTime
        Friend ContinuousLicenseVerification As Boolean
        Friend ShowVerifiedMessage As Boolean
        Friend VerifiedMessage As Object = ""
    End Class

    ''' <summary>
    ''' The stored verification record (the evaluation state record): NextCheck is the date it
    ''' was last checked; Encrypt gives the record in its stored, encrypted form.
    ''' </summary>
    Friend Class LicenseRecord
        Inherits eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd.eAyVIrJUGPCdBYnpdM

        Friend Property NextCheck As DateTime
            Get
                Return emPiLmSKp
            End Get
            Set(ByVal value As DateTime)
                emPiLmSKp = value
            End Set
        End Property

        Friend Function Encrypt(ByVal key As Byte(), ByVal salt As Byte()) As String
            Return eb5g6pP0k(key, salt)
        End Function
    End Class
End Class
End Namespace
