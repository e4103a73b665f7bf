' Stand-in for the commercial Telerik.Web.UI controls, which no registry serves: only the three
' classes the page uses, each handing on to the System.Web control that does the same work.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Telerik.Web.UI
    ''' <summary>Holds markup and server code blocks; renders its children as they are.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    ''' <summary>The page's script manager: renders the ASP.NET AJAX client library.</summary>
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ''' <summary>The AJAX panel: a plain panel that keeps its size, CSS class and skin.</summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class
End Namespace
