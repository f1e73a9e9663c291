' Stand-in for Infralution.Licensing: a licence server that always refuses. GetLicense never
' returns a licence, whatever parameters, key or licence file it is given, so the add-in stays
' unlicensed.
Namespace Infralution.Licensing

    Public Class AuthenticatedLicense
    End Class

    Public Class AuthenticatedLicenseProvider
        Public Function GetLicense(ByVal parameters As String, ByVal licenseFile As String, ByVal showError As Boolean) As AuthenticatedLicense
            Return Nothing
        End Function
    End Class

    ' Keeps no evaluation period: there is nothing to evaluate against a server that refuses.
    Public Class RegistryEvaluationMonitor
        Public Sub New(ByVal productId As String)
        End Sub
    End Class

End Namespace
