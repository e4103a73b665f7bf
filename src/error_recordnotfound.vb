''' <summary>
''' Code-behind of ~/error/recordnotfound.aspx: the controls that the page's Build functions
''' assign, and the debug information shown from the query string.
''' </summary>
Partial Public Class error_recordnotfound
    Inherits Page
    Implements IRequiresSessionState

    Protected Head1 As HtmlHead
    Protected litHead As Literal
    Protected form1 As HtmlForm
    Protected RadScriptManager1 As Telerik.Web.UI.RadScriptManager
    Protected MainPanel As Telerik.Web.UI.RadAjaxPanel
    Protected Image2 As Image
    Protected RadCodeBlock1 As Telerik.Web.UI.RadCodeBlock
    Protected FunctionCall As Label

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Names where the user came from; request validation refuses markup in it.
        FunctionCall.Text = Request.QueryString("FunctionCall")
    End Sub
End Class
