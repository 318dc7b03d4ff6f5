' Stand-in for Telerik.Web.UI's RadScriptManager and RadAjaxPanel (the package is not served here).
' They hand on to ASP.NET's own ScriptManager and Panel; the page uses only members those classes hold.
Namespace Telerik.Web.UI

    Public Class RadScriptManager
        Inherits System.Web.UI.ScriptManager
    End Class

    Public Class RadAjaxPanel
        Inherits System.Web.UI.WebControls.Panel
    End Class

End Namespace
