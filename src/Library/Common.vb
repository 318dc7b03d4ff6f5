Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Web

Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' When the session holds no user yet, this starts it for the signed-in user: the user's
        ''' name, culture, and whether this web server is a passive node. With no signed-in user
        ''' the browser is sent to the start page, to come back to PageURL.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(ByVal PageURL As String)

            Dim Context As HttpContext = HttpContext.Current

            If Context.Session("UserID") IsNot Nothing Then
                Exit Sub
            End If

            If Context.User Is Nothing OrElse Context.User.Identity.IsAuthenticated = False Then
                Context.Response.Redirect("/default.aspx?ReturnUrl=" & HttpUtility.UrlEncode(PageURL), True)
                Exit Sub
            End If

            Context.Session("UserID") = Context.User.Identity.Name
            Context.Session("CultureInfo") = CultureInfo.CurrentCulture.Name
            Context.Session("PassiveNode") = Convert.ToBoolean(ConfigurationManager.AppSettings("PassiveNode"))

            ' The first browser language, e.g. "en-GB;q=0.9", when it names a culture.
            If Context.Request.UserLanguages IsNot Nothing AndAlso Context.Request.UserLanguages.Length > 0 Then
                Try
                    Context.Session("CultureInfo") = CultureInfo.GetCultureInfo(Context.Request.UserLanguages(0).Split(";"c)(0).Trim()).Name
                Catch ex As ArgumentException
                End Try
            End If

        End Sub

        ''' <summary>
        ''' The style element for the head of the site's pages.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String

            Return "<style type=""text/css"">" & Environment.NewLine &
                "body { font-family: Arial, Helvetica, sans-serif; font-size: 9pt; margin: 0; }" & Environment.NewLine &
                ".outerPageContainer, .innerPageContainer, .paddingContainer, .mainPanel { width: 100%; }" & Environment.NewLine &
                ".paddingContainer { padding: 10px; box-sizing: border-box; }" & Environment.NewLine &
                ".title { font-size: 12pt; font-weight: bold; }" & Environment.NewLine &
                ".line { height: 1px; background-color: #999999; margin: 5px 0 10px 0; }" & Environment.NewLine &
                ".requiredField { color: #cc0000; }" & Environment.NewLine &
                ".stLink2 { color: #ffffff; background-color: #336699; padding: 4px 12px; text-decoration: none; }" & Environment.NewLine &
                ".stLink2_Disabled { color: #ffffff; background-color: #aaaaaa; padding: 4px 12px; text-decoration: none; cursor: default; }" & Environment.NewLine &
                "</style>"

        End Function

        ''' <summary>
        ''' Adds a row to the debug information, with the session's user and the time.
        ''' </summary>
        Public Shared Sub AddDebugInfoData(ByVal DebugType As String, ByVal DebugInfo As String, ByVal Severity As String)

            Dim UserID As Object = Nothing

            If HttpContext.Current IsNot Nothing AndAlso HttpContext.Current.Session IsNot Nothing Then
                UserID = HttpContext.Current.Session("UserID")
            End If

            ExecuteSQL("INSERT INTO [DebugInfo] (DebugType, DebugInfo, Severity, UserID, DateAdded) VALUES (?, ?, ?, ?, ?)", DebugType, DebugInfo, Severity, UserID, DateTime.Now)

        End Sub

        ''' <summary>
        ''' Runs a query whose ? placeholders take Values in order, and returns its rows.
        ''' </summary>
        Friend Shared Function QueryTable(ByVal strSQL As String, ByVal ParamArray Values() As Object) As DataTable

            Dim myTable As DataTable = New DataTable

            Using myConnection As OleDbConnection = OpenConnection(), myCommand As OleDbCommand = CreateCommand(strSQL, myConnection, Values)
                myTable.Load(myCommand.ExecuteReader())
            End Using

            Return myTable

        End Function

        ''' <summary>
        ''' Runs a statement whose ? placeholders take Values in order.
        ''' </summary>
        Friend Shared Sub ExecuteSQL(ByVal strSQL As String, ByVal ParamArray Values() As Object)

            Using myConnection As OleDbConnection = OpenConnection(), myCommand As OleDbCommand = CreateCommand(strSQL, myConnection, Values)
                myCommand.ExecuteNonQuery()
            End Using

        End Sub

        Private Shared Function OpenConnection() As OleDbConnection

            Dim myConnection As OleDbConnection = New OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            myConnection.Open()
            Return myConnection

        End Function

        Private Shared Function CreateCommand(ByVal strSQL As String, ByVal myConnection As OleDbConnection, ByVal Values() As Object) As OleDbCommand

            Dim myCommand As OleDbCommand = New OleDbCommand(strSQL, myConnection)

            For Each Value As Object In Values
                myCommand.Parameters.AddWithValue("", If(Value, DBNull.Value))
            Next

            Return myCommand

        End Function

    End Class

End Namespace
