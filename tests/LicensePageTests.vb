Imports System.Net
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every class marked with this collection shares one Host, built before its first test and
''' disposed after its last; parallel runs are turned off for the whole assembly.
''' </summary>
<CollectionDefinition("Licence page")>
Public Class LicencePageCollection
    Implements ICollectionFixture(Of Host)
End Class

''' <summary>
''' The jobs of the licence page, each through the page as start.sh serves it, on a database made
''' anew from the shipped schema and seed for every test.
''' </summary>
<Collection("Licence page")>
Public Class LicensePageTests

    Private ReadOnly Site As Host
    Private ReadOnly Admin As Browser

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each one starts on a freshly seeded database
    ''' and with a browser that holds no session cookie yet.
    ''' </summary>
    Public Sub New(ByVal Site As Host)
        Me.Site = Site
        Site.ResetDatabase()
        Admin = New Browser(Site, "admin")
    End Sub

    Private Function Row(ByVal LicenseType As String) As String
        ' IFNULL shows a null expiry as NULL, while an empty TrialPeriod leaves the row ending in
        ' |. The type is pasted into the SQL, so only fixed names are passed.
        Return Site.Sql("SELECT RegistrationName, NoLicenses, IFNULL(SupportExpires, 'NULL'), RegistrationKey, TrialPeriod FROM Licenses WHERE LicenseType = '" & LicenseType & "'")
    End Function

    <Fact>
    Public Sub OpenShowsTheLicenceRow()
        Site.Sql("UPDATE Licenses SET RegistrationName = 'Acme Ltd', NoLicenses = 25, SupportExpires = '2031-03-31', RegistrationKey = 'KEY-1' WHERE LicenseType = 'Annual Support'")

        Assert.Equal(HttpStatusCode.OK, Admin.Open("Annual Support").StatusCode)

        Assert.Contains(">Annual Support</span>", Admin.Html)
        Assert.Equal("Acme Ltd", Admin.Value("RegistrationName"))
        Assert.Equal("25", Admin.Value("NoLicenses"))
        Assert.Equal("2031-03-31", Admin.Value("SupportExpires"))
        Assert.DoesNotContain("disabled", Admin.Tag("SupportExpires"))
        Assert.Matches("id=""RegistrationKey""[^>]*>\s*KEY-1</textarea>", Admin.Html)
        ' The trial key box is rendered only for a count of five, and this row holds 25.
        Assert.Null(Admin.Tag("TrialKey"))
        Assert.Contains("class=""stLink2""", Admin.Tag("SaveButton"))
    End Sub

    <Fact>
    Public Sub UserWithoutTheLicenceRoleIsSentToTheErrorPage()
        ' This name holds no licence role in the seeded data, so the page answers with a redirect
        ' rather than the form.
        Dim Response = New Browser(Site, "someone").Open("Annual Support")

        Assert.Equal(HttpStatusCode.Found, Response.StatusCode)
        Assert.Equal("/error/nonsecurityadmin.aspx", Response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SaveStoresTheDetails()
        Admin.Open("Annual Support")

        Admin.PostBack("SaveButton", "RegistrationName=Acme Ltd", "NoLicenses=12", "SupportExpires=2030-12-31", "RegistrationKey=KEY-2")

        ' The trailing | is the TrialPeriod, which this Save left empty.
        Assert.Equal("Acme Ltd|12|2030-12-31|KEY-2|", Row("Annual Support"))
        Admin.Open("Annual Support")
        Assert.Equal("Acme Ltd", Admin.Value("RegistrationName"))
    End Sub

    <Fact>
    Public Sub TrialKeyExtendsTheTrialAndRevalidatesTheKeys()
        ' After a successful trial extension this Maintenance row is the only notification left,
        ' so the seeded Trial Days row is gone while this one is kept.
        Site.Sql("INSERT INTO Notifications VALUES ('Maintenance', 'admin', 'Support ends soon.')")
        Admin.Open("Client Access Licenses")

        Admin.PostBack("SaveButton", "TrialKey=TRIAL-1", "RegistrationKey=KEY-3")

        ' The count of 5 and the null expiry stay as seeded; only the two keys change.
        Assert.Equal("Trial|5|NULL|KEY-3|TRIAL-1", Row("Client Access Licenses"))
        Assert.Equal("Maintenance", Site.Sql("SELECT NotificationType FROM Notifications"))
        ' The key check refuses every key; the new trial key is among those validated.
        Assert.Equal("The trial key of Client Access Licenses was refused.",
                     Site.Sql("SELECT group_concat(DebugInfo, '|') FROM DebugInfo WHERE DebugType = 'License Validation'"))
    End Sub

    <Fact>
    Public Sub FailedTrialExtensionIsLoggedAndTheDetailsAreStillSaved()
        ' The trigger aborts any update touching TrialPeriod, so extending the trial fails while
        ' the other columns can still be written.
        Site.Sql("CREATE TRIGGER RefuseTrial BEFORE UPDATE OF TrialPeriod ON Licenses BEGIN SELECT RAISE(ABORT, 'trial period locked'); END")
        Admin.Open("Client Access Licenses")

        Admin.PostBack("SaveButton", "TrialKey=TRIAL-2", "RegistrationName=Acme Ltd")

        ' The failure is logged as a General Error whose text includes the trigger's message.
        Assert.Matches("(?s)^Error\|Error Code = .*trial period locked", Site.Sql("SELECT Severity, DebugInfo FROM DebugInfo WHERE DebugType = 'General Error'"))
        Assert.Equal("Acme Ltd|5|NULL||", Row("Client Access Licenses"))
        Assert.Equal("Trial Days", Site.Sql("SELECT NotificationType FROM Notifications"))
    End Sub

    <Fact>
    Public Sub SavingAnnualSupportClearsMaintenanceNotifications()
        Site.Sql("INSERT INTO Notifications VALUES ('Maintenance', 'admin', 'Support ends soon.')")
        Admin.Open("Annual Support")

        Admin.PostBack("SaveButton", "RegistrationKey=KEY-4")

        ' Saving Annual Support removes the Maintenance row, leaving only the seeded Trial Days
        ' one.
        Assert.Equal("Trial Days", Site.Sql("SELECT NotificationType FROM Notifications"))
    End Sub

    <Theory>
    <InlineData("Password Reset Portal")>
    <InlineData("Remote Site Locations")>
    Public Sub SavingAKeyedLicenceValidatesItAndStoresTheDetails(ByVal LicenseType As String)
        Admin.Open(LicenseType)

        Admin.PostBack("SaveButton", "NoLicenses=3", "SupportExpires=2029-01-31", "RegistrationKey=KEY-5")

        Assert.Equal("Trial|3|2029-01-31|KEY-5|", Row(LicenseType))
    End Sub

    <Fact>
    Public Sub CancelGoesBackToTheLicenceList()
        Admin.Open("Annual Support")

        ' Cancel also posts an emptied name; the row still holding its seeded values shows that
        ' nothing was written.
        Dim Response = Admin.PostBack("CancelButton", "RegistrationName=")

        Assert.Equal(HttpStatusCode.Found, Response.StatusCode)
        Assert.Equal("/admin/licenses/default.aspx", Response.Headers.Location.OriginalString)
        Assert.Equal("Trial|0|NULL||", Row("Annual Support"))
    End Sub

    <Fact>
    Public Sub OnAPassiveNodeSaveIsDisabled()
        ' A second server on its own ports and copy, with PassiveNode set True in web.config; its
        ' database is made here because Host deletes the copied one.
        Using PassiveSite As New Host(PassiveNode:=True)
            PassiveSite.ResetDatabase()
            Dim Browser As New Browser(PassiveSite, "admin")

            Browser.Open("Annual Support")

            Assert.Contains("stLink2_Disabled", Browser.Tag("SaveButton"))
            Assert.DoesNotContain("href", Browser.Tag("SaveButton"))
        End Using
    End Sub

    <Fact>
    Public Sub SessionFallsBackToTheServerCultureForAnUnknownBrowserLanguage()
        Site.Sql("UPDATE Licenses SET SupportExpires = '2031-03-31' WHERE LicenseType = 'Annual Support'")
        ' The first language names no culture, so the lookup throws and the session keeps the
        ' server's culture; "de" is never tried, since only the first entry is read.
        Dim Browser As New Browser(Site, "admin", "xx-NOT-A-CULTURE;q=0.9, de")

        Assert.Equal(HttpStatusCode.OK, Browser.Open("Annual Support").StatusCode)
        Assert.Equal("2031-03-31", Browser.Value("SupportExpires"))
    End Sub

    <Fact>
    Public Sub CountOfZeroShowsTheDisplayLabelAndIsSavedAsZero()
        Admin.Open("Remote Site Locations")
        ' A count of 0 renders as the row's display label, which Save posts back unchanged and the
        ' library turns into 0.
        Assert.Equal("Not Purchased", Admin.Value("NoLicenses"))

        Admin.PostBack("SaveButton", "RegistrationKey=KEY-6")

        Assert.Equal("Trial|0|NULL|KEY-6|", Row("Remote Site Locations"))
    End Sub

    <Fact>
    Public Sub OnlyACountOfFiveShowsTheTrialKeyBox()
        Admin.Open("Client Access Licenses")
        Assert.NotNull(Admin.Tag("TrialKey"))

        ' Raising the count from the seeded 5 to 50 removes the box.
        Site.Sql("UPDATE Licenses SET NoLicenses = 50 WHERE LicenseType = 'Client Access Licenses'")
        Admin.Open("Client Access Licenses")
        Assert.Null(Admin.Tag("TrialKey"))
    End Sub

    <Fact>
    Public Sub EmptyExpiryShowsNotApplicableAndOnlyTheNamedTypesKeepItEditable()
        Admin.Open("Client Access Licenses")
        Assert.Equal("Not Applicable", Admin.Value("SupportExpires"))
        ' For this type an empty expiry shows Not Applicable and is disabled, while Password Reset
        ' Portal keeps it empty and editable.
        Assert.Contains("disabled", Admin.Tag("SupportExpires"))

        Admin.Open("Password Reset Portal")
        Assert.Equal("", Admin.Value("SupportExpires"))
        Assert.DoesNotContain("disabled", Admin.Tag("SupportExpires"))
    End Sub

    <Fact>
    Public Sub MarkupLikeInputIsRefusedBeforeAnySave()
        Admin.Open("Annual Support")

        ' ASP.NET request validation refuses a form value like <script and answers 500 before the
        ' page saves, so the row keeps its seed values.
        Dim Response = Admin.PostBack("SaveButton", "RegistrationKey=<script>KEY-7")

        Assert.Equal(HttpStatusCode.InternalServerError, Response.StatusCode)
        Assert.Equal("Trial|0|NULL||", Row("Annual Support"))
    End Sub

End Class
