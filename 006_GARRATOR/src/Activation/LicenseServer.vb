Namespace GARRATOR.P2P.Server
    ''' <summary>
    ''' The licence server's client under the name LicenseClient gives it: its hardware
    ''' registration is the licence server's activation call (rentera.LicenseServer, whose
    ''' stand-in refuses every request).
    ''' </summary>
    Friend Class GARRATOR_P2PService
        Inherits rentera.LicenseServer.LicenseServerMethods

        ''' <summary>The lock that every registration call takes first.</summary>
        Friend Shared ReadOnly SyncRoot As Object = help

        ''' <summary>Validates (validate) or loads (load) the licence data; Nothing when it is refused.</summary>
        Friend Function P2P_RegisterHardware(ByVal owner As Object, ByVal licensedType As System.Type, ByVal instance As Object, ByVal flag1 As Boolean, ByVal flag2 As Boolean, ByVal flag3 As Boolean, ByVal flag4 As Boolean, ByVal text1 As String, ByVal text2 As String, ByVal resources As Byte(), ByVal flag5 As Boolean, ByVal validate As Boolean, ByVal load As Boolean) As Object
            Return ActivateEResources(owner, licensedType, instance, flag1, flag2, flag3, flag4, text1, text2, resources, flag5, validate, load)
        End Function
    End Class
End Namespace
