' Stand-in for the Telerik UI for ASP.NET AJAX controls that the page uses, which no registry here
' serves: just enough for the page to build and run.
Namespace Telerik.Web.UI

    ''' <summary>The page's script manager: ASP.NET's own ScriptManager does its work.</summary>
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ''' <summary>The page's AJAX manager: a control that takes an ID, a skin and attributes.</summary>
    Public Class RadAjaxManager
        Inherits WebControl
    End Class

End Namespace
