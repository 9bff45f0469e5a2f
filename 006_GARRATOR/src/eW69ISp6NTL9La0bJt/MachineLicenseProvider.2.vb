Imports System.ComponentModel

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class MachineLicenseProvider
        Inherits LicenseProvider

        ''' <summary>
        ''' The product's licence check (eiowYSLuNgTwMUVuTd): a licence only for a verified
        ''' licence key, else Nothing.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            Return New eiowYSLuNgTwMUVuTd().GetLicense(context, type, instance, allowExceptions)
        End Function
    End Class
End Namespace

Namespace eW69ISp6NTL9La0bJt
    ' The identifiers of the hardware ID, read by the product's hardware readers in
    ' eiowYSLuNgTwMUVuTd ("" where WMI can't be read).
    Partial Friend Class MachineLicenseProvider
        Inherits System.ComponentModel.LicenseProvider

        Private Shared Function GetWindowsId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet6().ToString()
        End Function

        Private Shared Function GetCpuId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet2().ToString()
        End Function

        Private Shared Function GetDiskId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet7().ToString()
        End Function

        Private Shared Function GetMacId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet3().ToString()
        End Function

        Private Shared Function GetBoardId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet4().ToString()
        End Function

        Private Shared Function GetBoardIdAlt() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet1().ToString()
        End Function

        Private Shared Function GetRamId() As String
            Return eiowYSLuNgTwMUVuTd.GetStringSet5().ToString()
        End Function
    End Class
End Namespace
