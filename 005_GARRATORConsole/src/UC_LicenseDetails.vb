''' <summary>
''' Labels are built in the designer partial; value labels start empty.
''' </summary>
Public Class UC_LicenseDetails
    Public Sub Initialise()

    End Sub
End Class
