' Stand-in for the licence key check. How a key decodes is not part of this project and no key is
' made for it: this check refuses every key, granting 0 licences.
Namespace Passwordstate

    Public Class LicenseKeyCheck

        Public Shared Function LicenseCount(ByVal LicenseKey As String) As Int32
            Return 0
        End Function

    End Class

End Namespace
