Imports System.Data
Imports System.Web

Namespace Passwordstate

    Public Class License

        ''' <summary>
        ''' The Licenses row of the given licence type.
        ''' </summary>
        Public Shared Function QueryLicenses(ByVal LicenseType As String) As DataTable

            Return Common.QueryTable("SELECT * FROM [Licenses] WHERE LicenseType = ?", LicenseType)

        End Function

        ''' <summary>
        ''' Stores the licence details as the edit page shows them: an expiry of "Not Applicable"
        ''' or blank is no date, and a count that is the row's display label is 0. The page passes
        ''' ResetLockOut as False and nothing here passes True.
        ''' </summary>
        Public Shared Sub RegisterPasswordstate(ByVal LicenseType As String, ByVal RegistrationName As String, ByVal NoLicenses As String, ByVal SupportExpires As String, ByVal RegistrationKey As String, ByVal ResetLockOut As Boolean)

            Dim Expires As Object = SupportExpires
            Dim dr As DataRow

            If SupportExpires = "" Or SupportExpires = "Not Applicable" Then
                Expires = DBNull.Value
            End If

            ' The page shows the HTML-encoded display label in place of a count of 0.
            For Each dr In QueryLicenses(LicenseType).Rows
                If NoLicenses = HttpUtility.HtmlEncode(dr("DisplayLabel").ToString()) Then
                    NoLicenses = "0"
                End If
            Next

            Common.ExecuteSQL("UPDATE [Licenses] SET RegistrationName = ?, NoLicenses = ?, SupportExpires = ?, RegistrationKey = ? WHERE LicenseType = ?", RegistrationName, CInt(NoLicenses), Expires, RegistrationKey, LicenseType)

        End Sub

        ''' <summary>
        ''' Checks every stored registration key and the trial key of the Client Access Licenses,
        ''' and records each key that the key check refuses.
        ''' </summary>
        Public Shared Sub ValidateLicenseKeys()

            Dim dr As DataRow

            For Each dr In Common.QueryTable("SELECT LicenseType, RegistrationKey, TrialPeriod FROM [Licenses]").Rows
                CheckLicenseKey("registration key of " & dr("LicenseType").ToString(), dr("RegistrationKey").ToString())
                If dr("LicenseType").ToString() = "Client Access Licenses" Then
                    CheckLicenseKey("trial key of Client Access Licenses", dr("TrialPeriod").ToString())
                End If
            Next

        End Sub

        ''' <summary>
        ''' The number of licences that the Remote Site Locations key grants.
        ''' </summary>
        Public Shared Function ValidateRemoteSiteLicenseKey() As Int32

            Return LicenseCount("Remote Site Locations")

        End Function

        ''' <summary>
        ''' The number of licences that the stored registration key of the licence type grants.
        ''' </summary>
        Friend Shared Function LicenseCount(ByVal LicenseType As String) As Int32

            Dim dr As DataRow

            For Each dr In QueryLicenses(LicenseType).Rows
                Return LicenseKeyCheck.LicenseCount(dr("RegistrationKey").ToString())
            Next

            Return 0

        End Function

        Private Shared Sub CheckLicenseKey(ByVal KeyName As String, ByVal LicenseKey As String)

            If LicenseKey <> "" AndAlso LicenseKeyCheck.LicenseCount(LicenseKey) = 0 Then
                Common.AddDebugInfoData("License Validation", "The " & KeyName & " was refused.", "Warning")
            End If

        End Sub

    End Class

    Public Class PasswordResetPortal

        Public Class License

            ''' <summary>
            ''' The number of licences that the Password Reset Portal key grants.
            ''' </summary>
            Public Shared Function ValidateLicenseKey() As Int32

                Return Global.Passwordstate.License.LicenseCount("Password Reset Portal")

            End Function

        End Class

    End Class

End Namespace
