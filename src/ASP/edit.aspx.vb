' Builds and serves the license edit page as a server-side control tree: a head with a stylesheet,
' scripts and a title, then a form holding a script manager and an AJAX panel. The panel lays out
' rows for license type, registration name, license count, expiry date and registration key, a
' hidden trial-key block, Save and Cancel link buttons, three required-field validators and a
' validation summary. The constructor records the page's file dependencies once in shared fields.
' FrameworkInitialize then calls BuildControlTree, which gets each control from a Build method and
' appends it through IParserAccessor, so the order of AddParsedSubObject calls is the order of the
' rendered HTML. Builders for named controls also store the control in the matching field
' inherited from admin_licenses_edit, and validators find their inputs by ID string.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/admin/licenses/edit.aspx; the fields it fills, such as RegistrationName or
    ''' SaveButton, are declared in the inherited admin_licenses_edit class, not here.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class admin_licenses_edit_aspx
        Inherits Global.admin_licenses_edit

        ''' <summary>
        ''' Shared by all instances of the page, so the dependency list is built by the first
        ''' constructed instance and reused by every later one.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds the result of GetWrappedFileDependencies; FrameworkInitialize hands it to
        ''' AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared wrappedFileDependencies As Object

        <DebuggerNonUserCode>
        Public Sub New()
            ' Set before anything else so the page knows its own app-relative path; the same path
            ' heads the dependency list below.
            Me.AppRelativeVirtualPath = "~/admin/licenses/edit.aspx"
            If Not initialized Then
                ' A VB array bound of 1 means indices 0 and 1, so this array holds exactly the two
                ' paths assigned next.
                Dim dependencies(1) As String
                dependencies(0) = "~/admin/licenses/edit.aspx"
                dependencies(1) = "~/admin/licenses/edit.aspx.vb"
                wrappedFileDependencies = GetWrappedFileDependencies(dependencies)
                ' Flag is set only after the shared field is filled, so later instances skip the
                ' block and reuse the stored dependencies.
                initialized = True
            End If
            ' Set outside the If block, so every instance applies this script timeout to its own
            ' request, not just the first one.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring, so handlers such as a Page_Load
        ''' method run only if the code-behind attaches them explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each BuildLiteralControlN returns fixed markup; the chunks are only valid HTML in the
        ''' order their parents add them, because a tag opened in one chunk is often closed in a
        ''' later one.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function BuildLiteralControl2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildStyleSheetLink() As HtmlLink
            ' The "~" in Href is resolved to the application root when the link renders.
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' HtmlLink has no typed properties for rel and type, so they are written as plain
            ' attributes through IAttributeAccessor.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl5() As LiteralControl
            ' The script paths begin with "/" and are not "~"-resolved, so they point at the site
            ' root rather than the application root.
            Dim literal As New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8000.min.js""></script>" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildPageTitle() As HtmlTitle
            ' Title starts empty; the page's Title value set elsewhere is what this control
            ' renders.
            Dim pageTitle As New HtmlTitle()
            Return pageTitle
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLitHead() As Literal
            Dim lit As New Literal()
            ' The field is assigned before the ID is set so the code-behind's litHead refers to
            ' this exact instance.
            litHead = lit
            lit.ID = "litHead"
            Return lit
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            ' Children are added as stylesheet link, scripts, title, then litHead, so anything
            ' written into litHead renders last in the head, after the scripts.
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStyleSheetLink())
            parser.AddParsedSubObject(BuildLiteralControl5())
            parser.AddParsedSubObject(BuildPageTitle())
            parser.AddParsedSubObject(BuildControlLitHead())
            Return head
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl7() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl8() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "             ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim manager As New Telerik.Web.UI.RadScriptManager()
            ' The script manager is added to the form before MainPanel, so it exists ahead of the
            ' AJAX panel that relies on it.
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is in seconds, so 3600 allows a partial postback one hour
            ' before it times out.
            manager.AsyncPostBackTimeout = 3600
            Return manager
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl9() As LiteralControl
            ' Opens outerPageContainer inside the form; BuildLiteralControl34 closes it after
            ' MainPanel.
            Dim literal As New LiteralControl(vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl10() As LiteralControl
            ' Opens innerPageContainer, paddingContainer and the title div inside MainPanel; the
            ' title div closes in BuildLiteralControl11 and the other two in
            ' BuildLiteralControl33.
            Dim literal As New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlImage2() As Image
            Dim img As New Image()
            Image2 = img
            ' The page's stylesheet-theme skin is applied before the properties below are set, so
            ' the values set here override the skin.
            img.ApplyStyleSheetSkin(Me)
            img.ID = "Image2"
            img.ImageUrl = "~/images/black-licensing-16.png"
            img.ImageAlign = ImageAlign.Baseline
            Return img
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl11() As LiteralControl
            ' Opens the outer layout table and two nested tables; the innermost one closes in
            ' BuildLiteralControl21 and the rest in BuildLiteralControl29.
            Dim literal As New LiteralControl("&nbsp;License Information</div>" & vbCrLf & "    <div class=""line"" style=""width: 210px;""></div>" & vbCrLf & "        <table>" & vbCrLf & "             <tr>" & vbCrLf & "                <td>To update the license information for Passwordstate, please provide details below and click on the 'Save' button.<br /><br /><br />" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                <table>" & vbCrLf & "                <tr><td>" & vbCrLf & "                <table>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel2() As Label
            Dim lbl As New Label()
            Label2 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label2"
            lbl.Text = "License Type"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl12() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""height: 28px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLicenseType() As Label
            Dim lbl As New Label()
            ' No Text is set, so this label renders empty unless something sets it through the
            ' LicenseType field.
            LicenseType = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LicenseType"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl13() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel5() As Label
            Dim lbl As New Label()
            Label5 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label5"
            lbl.Text = "Registration Name"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl14() As LiteralControl
            ' The asterisk marks Registration Name as required, matching RequiredFieldValidator1.
            Dim literal As New LiteralControl("<span class=""requiredField"">*</span>" & vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""height: 28px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRegistrationName() As TextBox
            Dim box As New TextBox()
            RegistrationName = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "RegistrationName"
            box.Width = New Unit(380.0, UnitType.Pixel)
            ' MaxLength renders as the input's maxlength attribute, capping typed entries at 100
            ' characters in the browser.
            box.MaxLength = 100
            Return box
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl15() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel1() As Label
            Dim lbl As New Label()
            Label1 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label1"
            lbl.Text = "License Count"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl16() As LiteralControl
            ' Marks License Count as required, matching RequiredFieldValidator2.
            Dim literal As New LiteralControl("<span class=""requiredField"">*</span>" & vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""height: 28px;"">" & vbCrLf & "                                ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlNoLicenses() As TextBox
            Dim box As New TextBox()
            NoLicenses = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "NoLicenses"
            box.Width = New Unit(380.0, UnitType.Pixel)
            ' A plain text box; within this tree its only check is RequiredFieldValidator2, which
            ' tests only that it is non-empty.
            box.MaxLength = 100
            Return box
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl17() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel4() As Label
            Dim lbl As New Label()
            Label4 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label4"
            lbl.Text = "Expires"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl18() As LiteralControl
            ' Marks Expires as required; the expected yyyy-mm-dd format is shown in the hint row
            ' added by BuildLiteralControl19.
            Dim literal As New LiteralControl("<span class=""requiredField"">*</span>" & vbCrLf & "                            </td>" & vbCrLf & "                            <td>")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlSupportExpires() As TextBox
            Dim box As New TextBox()
            SupportExpires = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "SupportExpires"
            box.Width = New Unit(380.0, UnitType.Pixel)
            box.MaxLength = 100
            Return box
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl19() As LiteralControl
            ' Adds a row with an empty label cell and the date-format hint, then opens the label
            ' cell for Registration Key.
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                         <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px; vertical-align: top;""></td>" & vbCrLf & "                            <td style=""height: 28px; vertical-align: top;"">Please specify 'Expires' field in Universal Date format of yyyy-mm-dd" & vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""height: 28px; width: 125px; vertical-align: top;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel3() As Label
            Dim lbl As New Label()
            Label3 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label3"
            lbl.Text = "Registration Key"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl20() As LiteralControl
            Dim literal As New LiteralControl("<span class=""requiredField"">*</span>" & vbCrLf & "                            </td>" & vbCrLf & "                            <td>")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRegistrationKey() As TextBox
            Dim box As New TextBox()
            RegistrationKey = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "RegistrationKey"
            box.Width = New Unit(380.0, UnitType.Pixel)
            ' With TextBoxMode.MultiLine the box renders as a textarea ten rows tall, and no
            ' MaxLength is set on it.
            box.Rows = 10
            box.TextMode = TextBoxMode.MultiLine
            Return box
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl21() As LiteralControl
            ' Closes the innermost table, so the trial-key block that follows sits outside the
            ' main field rows.
            Dim literal As New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl22() As LiteralControl
            ' Opens the trial-key table inside the TrialLicenseKey div; BuildLiteralControl24
            ' closes it.
            Dim literal As New LiteralControl(vbCrLf & "                        <table>" & vbCrLf & "                            <tr>" & vbCrLf & "                                <td style=""height: 28px; width: 125px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlLabel6() As Label
            Dim lbl As New Label()
            Label6 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label6"
            lbl.Text = "Enterprise Trial Key"
            Return lbl
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl23() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""height: 28px;"">")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlTrialKey() As TextBox
            Dim box As New TextBox()
            TrialKey = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "TrialKey"
            box.Width = New Unit(380.0, UnitType.Pixel)
            ' No MaxLength and no validator are set for TrialKey in this tree.
            Return box
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl24() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>                            " & vbCrLf & "                    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlTrialLicenseKey() As HtmlGenericControl
            Dim container As New HtmlGenericControl("div")
            TrialLicenseKey = container
            container.ID = "TrialLicenseKey"
            ' A control with Visible False is not rendered at all, children included, but it stays
            ' in the tree, so TrialKey still exists for the code-behind to read or reveal.
            container.Visible = False
            Dim parser As IParserAccessor = container
            ' Children are added in markup order: opening table, label, cell break, text box,
            ' closing table.
            parser.AddParsedSubObject(BuildLiteralControl22())
            parser.AddParsedSubObject(BuildControlLabel6())
            parser.AddParsedSubObject(BuildLiteralControl23())
            parser.AddParsedSubObject(BuildControlTrialKey())
            parser.AddParsedSubObject(BuildLiteralControl24())
            Return container
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl25() As LiteralControl
            ' Closes the cell and row that held the field tables, adds a separator line, and opens
            ' the right-aligned cell for the buttons.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr><td><div class=""line"" style=""margin-bottom: 5px !important;""></div></td></tr>" & vbCrLf & "                <tr><td align=""right"">" & vbCrLf & "                    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl26() As LiteralControl
            Dim literal As New LiteralControl("Save")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlSaveButton() As LinkButton
            Dim button As New LinkButton()
            SaveButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "SaveButton"
            button.CssClass = "stLink2"
            Dim parser As IParserAccessor = button
            ' The "Save" literal is the button's only child, so it renders as the link text.
            parser.AddParsedSubObject(BuildLiteralControl26())
            Return button
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl27() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl28() As LiteralControl
            Dim literal As New LiteralControl("Cancel")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlCancelButton() As LinkButton
            Dim button As New LinkButton()
            CancelButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CancelButton"
            button.CssClass = "stLink2"
            ' Cancel skips validation, so it can post back with empty required fields. Save keeps
            ' the default True, so its postback runs the three required-field validators.
            button.CausesValidation = False
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(BuildLiteralControl28())
            Return button
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl29() As LiteralControl
            ' Closes the button cell and all the layout tables opened in BuildLiteralControl11.
            Dim literal As New LiteralControl(vbCrLf & "                    </td></tr>" & vbCrLf & "                </table>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRequiredFieldValidator1() As RequiredFieldValidator
            ' A RequiredFieldValidator trims the value before comparing, so input made only of
            ' spaces counts as empty.
            Dim validator As New RequiredFieldValidator()
            RequiredFieldValidator1 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredFieldValidator1"
            ' The target is found by ID string when validation runs, so renaming the
            ' RegistrationName text box means changing this string too.
            validator.ControlToValidate = "RegistrationName"
            ' Display None shows nothing beside the field, so the ErrorMessage reaches the user
            ' only through ValidationSummary1.
            validator.Display = ValidatorDisplay.None
            validator.ErrorMessage = "Registration Name is a required field"
            Return validator
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl30() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRequiredFieldValidator2() As RequiredFieldValidator
            Dim validator As New RequiredFieldValidator()
            RequiredFieldValidator2 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredFieldValidator2"
            validator.ControlToValidate = "NoLicenses"
            validator.Display = ValidatorDisplay.None
            validator.ErrorMessage = "License Count is a required field"
            Return validator
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl31() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlRequiredFieldValidator3() As RequiredFieldValidator
            Dim validator As New RequiredFieldValidator()
            RequiredFieldValidator3 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredFieldValidator3"
            ' Targets the multi-line RegistrationKey box; this is the third and last
            ' required-field check in the panel.
            validator.ControlToValidate = "RegistrationKey"
            validator.Display = ValidatorDisplay.None
            validator.ErrorMessage = "Registration Key is a required field"
            Return validator
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl32() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        &nbsp;<br />" & vbCrLf & "        &nbsp;<br />" & vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlValidationSummary1() As ValidationSummary
            Dim summary As New ValidationSummary()
            ValidationSummary1 = summary
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "ValidationSummary1"
            summary.Height = New Unit(67.0, UnitType.Pixel)
            ' With ShowMessageBox True and ShowSummary False, failed validators' messages appear
            ' only in a browser alert, not inline on the page.
            summary.ShowMessageBox = True
            summary.ShowSummary = False
            Return summary
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl33() As LiteralControl
            ' Closes paddingContainer and innerPageContainer, which were opened in
            ' BuildLiteralControl10 inside this same panel.
            Dim literal As New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        </div>" & vbCrLf & "            </div>" & vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            ' The panel fills its container at 100% width and height.
            panel.Width = New Unit(100.0, UnitType.Percentage)
            panel.Height = New Unit(100.0, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            ' The full form content, including Save and Cancel, goes inside this panel, so
            ' postbacks from those buttons go through the panel's AJAX handling. The order below
            ' is the on-page order of rows.
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildLiteralControl10())
            parser.AddParsedSubObject(BuildControlImage2())
            parser.AddParsedSubObject(BuildLiteralControl11())
            parser.AddParsedSubObject(BuildControlLabel2())
            parser.AddParsedSubObject(BuildLiteralControl12())
            parser.AddParsedSubObject(BuildControlLicenseType())
            parser.AddParsedSubObject(BuildLiteralControl13())
            parser.AddParsedSubObject(BuildControlLabel5())
            parser.AddParsedSubObject(BuildLiteralControl14())
            parser.AddParsedSubObject(BuildControlRegistrationName())
            parser.AddParsedSubObject(BuildLiteralControl15())
            parser.AddParsedSubObject(BuildControlLabel1())
            parser.AddParsedSubObject(BuildLiteralControl16())
            parser.AddParsedSubObject(BuildControlNoLicenses())
            parser.AddParsedSubObject(BuildLiteralControl17())
            parser.AddParsedSubObject(BuildControlLabel4())
            parser.AddParsedSubObject(BuildLiteralControl18())
            parser.AddParsedSubObject(BuildControlSupportExpires())
            parser.AddParsedSubObject(BuildLiteralControl19())
            parser.AddParsedSubObject(BuildControlLabel3())
            parser.AddParsedSubObject(BuildLiteralControl20())
            parser.AddParsedSubObject(BuildControlRegistrationKey())
            parser.AddParsedSubObject(BuildLiteralControl21())
            ' The hidden trial-key block goes between the main field tables and the button row, so
            ' revealing it adds its row just above Save and Cancel.
            parser.AddParsedSubObject(BuildControlTrialLicenseKey())
            parser.AddParsedSubObject(BuildLiteralControl25())
            parser.AddParsedSubObject(BuildControlSaveButton())
            parser.AddParsedSubObject(BuildLiteralControl27())
            parser.AddParsedSubObject(BuildControlCancelButton())
            parser.AddParsedSubObject(BuildLiteralControl29())
            parser.AddParsedSubObject(BuildControlRequiredFieldValidator1())
            parser.AddParsedSubObject(BuildLiteralControl30())
            parser.AddParsedSubObject(BuildControlRequiredFieldValidator2())
            parser.AddParsedSubObject(BuildLiteralControl31())
            parser.AddParsedSubObject(BuildControlRequiredFieldValidator3())
            parser.AddParsedSubObject(BuildLiteralControl32())
            parser.AddParsedSubObject(BuildControlValidationSummary1())
            parser.AddParsedSubObject(BuildLiteralControl33())
            Return panel
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl34() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildControlForm1() As HtmlForm
            Dim form As New HtmlForm()
            ' The form is stored in the inherited form1 field before its children are built.
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            ' Form content order is whitespace, the script manager, the outer container opening,
            ' MainPanel, and then the outer container closing.
            parser.AddParsedSubObject(BuildLiteralControl8())
            parser.AddParsedSubObject(BuildControlRadScriptManager1())
            parser.AddParsedSubObject(BuildLiteralControl9())
            parser.AddParsedSubObject(BuildControlMainPanel())
            parser.AddParsedSubObject(BuildLiteralControl34())
            Return form
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLiteralControl35() As LiteralControl
            ' Closes body and html, which were opened in BuildLiteralControl7 and
            ' BuildLiteralControl3.
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Sub BuildControlTree(pageControl As admin_licenses_edit_aspx)
            ' Every postback of this page carries its view state encrypted, because encryption is
            ' forced rather than left to controls to request.
            pageControl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Called before any control is created, so culture settings made by an
            ' InitializeCulture override apply while the tree is built.
            InitializeCulture()
            Dim parser As IParserAccessor = pageControl
            ' Top-level order: doctype, html opening, head, body opening, form, and the closing
            ' tags.
            parser.AddParsedSubObject(BuildLiteralControl2())
            parser.AddParsedSubObject(BuildLiteralControl3())
            parser.AddParsedSubObject(BuildControlHead1())
            parser.AddParsedSubObject(BuildLiteralControl7())
            parser.AddParsedSubObject(BuildControlForm1())
            parser.AddParsedSubObject(BuildLiteralControl35())
        End Sub

        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            ' The base class is initialized first so the page is ready before children are added
            ' to it.
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            ' Uses the shared dependency object filled by the first constructor.
            AddWrappedFileDependencies(wrappedFileDependencies)
            ' Turns on request validation, so reading posted form, query or cookie values that
            ' contain markup-like input throws an HttpRequestValidationException.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns the same constant for every instance of this page type, and view state
            ' posted back is checked against this value.
            Return -540431179
        End Function

        <DebuggerNonUserCode>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Passes the request straight to the base Page pipeline, which runs
            ' FrameworkInitialize and the page life cycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
