' Stand-in for Telerik UI for ASP.NET AJAX, which no registry here serves: plain controls with no members.
Namespace Telerik.Web.UI
    Public Class RadCodeBlock
        Inherits System.Web.UI.Control
    End Class
    Public Class RadScriptManager
        Inherits System.Web.UI.Control
    End Class
    Public Class RadAjaxManager
        Inherits System.Web.UI.Control
    End Class
End Namespace
