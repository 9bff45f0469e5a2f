' Stand-in for RemObjects SDK (a commercial remoting library): its developer-licence providers. The
' real ones check the library maker's developer licence, which this stand-in cannot read, so every
' one of them refuses: GetLicense grants nothing, ever.
Imports System.ComponentModel

Namespace RemObjects.SDK

  Public Class LicenseProvider
    Inherits System.ComponentModel.LicenseProvider

    Public Overrides Function GetLicense(context As LicenseContext, type As Type, instance As Object, allowExceptions As Boolean) As License
      If allowExceptions Then
        Throw New LicenseException(type, instance, "No RemObjects SDK developer licence is available for " & type.FullName & ".")
      End If
      Return Nothing
    End Function
  End Class

  Public Class SDKLicenseProvider
    Inherits LicenseProvider
  End Class

  Public Class CrossPlatformLicenseProvider
    Inherits LicenseProvider
  End Class

End Namespace

Namespace RemObjects.SDK.CodeGen3

  Public Class ROProxyLicenseProvider
    Inherits RemObjects.SDK.LicenseProvider
  End Class

End Namespace
