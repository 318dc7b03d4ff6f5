' Loads one license row into an edit form and saves the edited values back. Page_Load fills the
' controls from License.QueryLicenses, keyed by the LicenseType query string, but only on first
' load and only after the session and security-admin role checks pass. SaveButton_Click runs an
' optional trial extension and type-specific key validation, then passes the trimmed control
' values to License.RegisterPasswordstate. ExtendTrial and ClearNotifications write straight to
' the database through parameterised OleDb commands, both using the same named connection string.
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Configuration
Imports System.Data
Imports Passwordstate

Partial Class admin_licenses_edit
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Filling the controls only on the first request keeps postback edits from being
        ' overwritten before SaveButton_Click reads them.
        If Page.IsPostBack = False Then

            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            RegistrationName.Focus()

            If SecurityAdmin.QueryIfSecurityAdminRole("PS License Information") = False Then
                ' Passing True ends the response, so nothing below runs for a user without the
                ' role.
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If

            Dim myTable As DataTable = New DataTable
            Dim dr As DataRow

            myTable = License.QueryLicenses(Request.QueryString("LicenseType"))

            ' Every row writes to the same controls, so with several rows the last one wins, and
            ' with no rows the controls keep whatever the markup gave them.
            For Each dr In myTable.Rows

                LicenseType.Text = Server.HtmlEncode(dr("LicenseType").ToString())
                RegistrationName.Text = Server.HtmlEncode(dr("RegistrationName").ToString())

                ' A count of "0" shows the row's DisplayLabel text instead of a number.
                If dr("NoLicenses").ToString() = "0" Then
                    NoLicenses.Text = Server.HtmlEncode(dr("DisplayLabel").ToString())
                Else
                    NoLicenses.Text = dr("NoLicenses").ToString()
                End If

                If dr("NoLicenses").ToString() = "5" Then ' It's a trial, so we need to enable the textbox where we can extend the trial
                    TrialLicenseKey.Visible = True
                End If

                If dr("SupportExpires").ToString() = "" Then
                    SupportExpires.Text = "Not Applicable"
                Else

                    Dim MyDateFormat As DateTimeFormatInfo
                    MyDateFormat = New CultureInfo(Session("CultureInfo").ToString(), False).DateTimeFormat

                    SupportExpires.Text = dr("SupportExpires").ToString()
                End If

                RegistrationKey.Text = dr("RegistrationKey").ToString()

                ' Only these three license types keep the support expiry box editable; every other
                ' type has it disabled.
                If dr("LicenseType") = "Annual Support" Or dr("LicenseType") = "Password Reset Portal" Or dr("LicenseType") = "Remote Site Locations" Then
                    SupportExpires.Text = dr("SupportExpires").ToString()
                Else
                    SupportExpires.Enabled = False
                End If

            Next

            myTable.Dispose()

            ' On a passive node, saving is blocked on the server and in the client click script,
            ' and the button is styled as disabled.
            If Session("PassiveNode") = True Then
                SaveButton.Enabled = False
                SaveButton.OnClientClick = Nothing
                SaveButton.CssClass = "stLink2_Disabled"
            End If
        End If

    End Sub


    Protected Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click

        ' An empty trial key skips the extension; otherwise the keys are revalidated after the
        ' TrialPeriod update.
        If TrialKey.Text <> "" Then
            ExtendTrial()
            License.ValidateLicenseKeys()
        End If

        If Request.QueryString("LicenseType") = "Password Reset Portal" Then
            PasswordResetPortal.License.ValidateLicenseKey()
        End If

        If Request.QueryString("LicenseType") = "Remote Site Locations" Then
            License.ValidateRemoteSiteLicenseKey()
        End If

        ' If we're updating the Maintenance expiration date, we'll delete notifications, otherwise they don't go away
        If Request.QueryString("LicenseType") = "Annual Support" Then
            ClearNotifications("Maintenance")
        End If

        ' This runs on every save, whichever branches above ran, and each value is trimmed first.
        License.RegisterPasswordstate(Trim(LicenseType.Text), Trim(RegistrationName.Text), Trim(NoLicenses.Text), Trim(SupportExpires.Text), Trim(RegistrationKey.Text), False)

    End Sub
    Protected Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click

        Response.Redirect("/admin/licenses/default.aspx")

    End Sub
    Sub ExtendTrial()

        Dim myConnection As OleDbConnection
        Dim myCommand As OleDbCommand
        Dim strSQL As String = ""

        Try
            myConnection = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)

            ' The trial period is always written to the Client Access Licenses row, whatever
            ' LicenseType the page was opened with.
            strSQL = "UPDATE [Licenses] SET TrialPeriod = ? "
            strSQL = strSQL & "WHERE (LicenseType = 'Client Access Licenses')"

            myCommand = New OleDbCommand(strSQL, myConnection)
            myCommand.Parameters.AddWithValue("TrialPeriod", TrialKey.Text)
            myConnection.Open()

            myCommand.ExecuteNonQuery()

            myCommand.Dispose()
            myConnection.Dispose()

            ' Now we clear out any notifications about the Trial expiring
            ClearNotifications("Trial Days")

        Catch ex As Exception
            ' The error is not rethrown. Its message and stack trace go into session and the debug
            ' log, and SaveButton_Click still goes on to validation and registration.
            System.Web.HttpContext.Current.Session("ErrorCode") = ex.Message
            System.Web.HttpContext.Current.Session("stacktrace") = ex.StackTrace
            Common.AddDebugInfoData("General Error", "Error Code = " & ex.Message & ", StackTrace = " & ex.StackTrace, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every notification of the given type. There is no Try block here, so a database
    ''' error is caught by ExtendTrial when called from there, but propagates out of
    ''' SaveButton_Click when called for Maintenance.
    ''' </summary>
    Sub ClearNotifications(ByVal NotificationType As String)

        Dim myConnection As OleDbConnection
        Dim myCommand As OleDbCommand
        Dim strSQL As String = ""

        myConnection = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)

        strSQL = "DELETE FROM [Notifications] WHERE NotificationType = ?"

        myCommand = New OleDbCommand(strSQL, myConnection)
        myCommand.Parameters.AddWithValue("NotificationType", NotificationType)
        myConnection.Open()

        myCommand.ExecuteNonQuery()

        myConnection.Close()
        myCommand.Dispose()
        myConnection.Dispose()

    End Sub

End Class
