' Builds the "Record Not Found" error page as a tree of literal markup and server controls.
' FrameworkInitialize points the page at a shared string resource, then BuildControlTree nests the
' head, body and form, and each Build method creates one control, stores it in the matching page
' field and adds its children. The head includes a code block whose render delegate writes a
' script that checks the session user ID. The shared resource and dependency list are loaded on
' the first construction and reused by later instances. The order of AddParsedSubObject calls is
' the order of the rendered HTML.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class error_recordnotfound_aspx
        Inherits Global.error_recordnotfound

        ''' <summary>
        ''' Shared by every instance of the page, so the resource and dependency lookups below run
        ''' only until one constructor has finished them.
        ''' </summary>
        Private Shared initialized As Boolean
        Private Shared stringResource As Object
        Private Shared wrappedFileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set before anything else in the constructor.
            AppRelativeVirtualPath = "~/error/recordnotfound.aspx"
            If Not initialized Then
                stringResource = ReadStringResource()
                ' Ties the page to both its markup file and its code-behind file.
                wrappedFileDependencies = GetWrappedFileDependencies({"~/error/recordnotfound.aspx", "~/error/recordnotfound.aspx.vb"})
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                ' False means page event methods are not wired up by name, so handlers must be
                ' attached explicitly.
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildDocumentStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStyleSheetLink() As HtmlLink
            Dim link As New HtmlLink()
            ' The leading "~" is resolved against the application root when the link renders,
            ' while rel and type are written verbatim through IAttributeAccessor.
            link.Href = "~/App_Themes/stylesheet-8000.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildScriptInclude() As LiteralControl
            ' The src starts with "/", so unlike the stylesheet href it is not rewritten for the
            ' application path.
            Return New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTitle() As HtmlTitle
            ' An empty title control, so the head has a title element with no text.
            Return New HtmlTitle()
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLitHead() As Literal
            Dim literalHead As New Literal()
            ' Stored in the page field so the code-behind can fill the head literal.
            litHead = literalHead
            literalHead.ID = "litHead"
            Return literalHead
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHeadScriptBlock() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            ' The block's content is produced by RenderHeadScriptBlock at render time, so the
            ' session value is read on each request rather than fixed when the tree is built.
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderHeadScriptBlock))
            Return codeBlock
        End Function

        Private Sub RenderHeadScriptBlock(writer As HtmlTextWriter, parameterContainer As Control)
            ' Writes 328 bytes from offset 0 of the shared resource, which only works after
            ' FrameworkInitialize has called SetStringResourcePointer.
            WriteUTF8ResourceString(writer, 0, 328, True)
            ' The next literal begins with "';", which closes a quoted script value. A missing
            ' session value writes nothing, so UserID ends up empty and the script sends the top
            ' window to /loggedout.aspx.
            writer.Write(Session("UserID"))
            ' pageLoad expects the page to sit in a frame whose top window exposes
            ' shell_frame.HideLoadingPanel.
            writer.Write("';" & vbCrLf & "        if (UserID == '')" & vbCrLf & "            top.document.location.href = '/loggedout.aspx';" & vbCrLf & "    });" & vbCrLf & vbCrLf & "    function pageLoad() {" & vbCrLf & "        //Hide the loading panel" & vbCrLf & "        window.top.shell_frame.HideLoadingPanel();" & vbCrLf & "    } " & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            ' Children render in the order they are added, so the stylesheet and script include
            ' come before the title, literal and script block.
            parser.AddParsedSubObject(BuildStyleSheetLink())
            parser.AddParsedSubObject(BuildScriptInclude())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildLitHead())
            parser.AddParsedSubObject(BuildHeadScriptBlock())
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBodyStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFormStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
            ' Added to the form ahead of MainPanel, because the Ajax panel depends on a script
            ' manager on the page.
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            Return scriptManager
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerStart() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildInnerContainerStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildImage2() As Image
            Dim errorImage As New Image()
            Image2 = errorImage
            ' The page skin is applied before the ID and image properties are set, so the explicit
            ' values below override anything the skin supplies.
            errorImage.ApplyStyleSheetSkin(Me)
            errorImage.ID = "Image2"
            errorImage.ImageUrl = "~/images/black-error-16.png"
            errorImage.ImageAlign = ImageAlign.Baseline
            Return errorImage
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildMessageStart() As LiteralControl
            ' The markup is split across literals. This one closes the title div opened by
            ' BuildInnerContainerStart and opens the table cell that BuildMessageEnd closes, so
            ' editing one literal means matching the tags in the others.
            Return New LiteralControl("&nbsp;Record Not Found</div> " & vbCrLf & "    <div class=""line"" style=""width: 200px;""></div>  " & vbCrLf & "        <br />" & vbCrLf & "        <table border=""0"" cellpadding=""0"" cellspacing=""0"">" & vbCrLf & "      <tr>" & vbCrLf & "        <td>It appears the database record you were trying to query does not exist. <br /><br />" & vbCrLf & "            " & vbCrLf & "             ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDebugInfoStart() As LiteralControl
            ' Opens a strong element that BuildDebugInfoEnd closes after the FunctionCall label.
            Return New LiteralControl(vbCrLf & "            <strong>Debug Information:</strong><br />" & vbCrLf & "            You were directed to this page from <strong>")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFunctionCall() As Label
            Dim functionLabel As New Label()
            ' The only variable text in the message. It renders bold between the two debug
            ' literals, and stays empty unless the code-behind sets it.
            FunctionCall = functionLabel
            functionLabel.ApplyStyleSheetSkin(Me)
            functionLabel.ID = "FunctionCall"
            Return functionLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDebugInfoEnd() As LiteralControl
            Return New LiteralControl("</strong>.<br /><br />" & vbCrLf & "            For further assistance, please contact CybeNex. We apologize for the inconvenience." & vbCrLf & "                 " & vbCrLf & "            ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            ' Wraps the debug sentence and the label so they sit together inside the code block.
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(BuildDebugInfoStart())
            parser.AddParsedSubObject(BuildFunctionCall())
            parser.AddParsedSubObject(BuildDebugInfoEnd())
            Return codeBlock
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildMessageEnd() As LiteralControl
            ' Closes the table, then the paddingContainer and innerPageContainer divs opened by
            ' BuildInnerContainerStart.
            Return New LiteralControl("         " & vbCrLf & "        </td>" & vbCrLf & "      </tr>" & vbCrLf & "      <tr>" & vbCrLf & "        <td>&nbsp;</td>" & vbCrLf & "      </tr>" & vbCrLf & "      <tr>" & vbCrLf & "        <td>&nbsp;</td>" & vbCrLf & "      </tr>" & vbCrLf & "    </table>" & vbCrLf & "       </div>" & vbCrLf & "            </div>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            ' Width and height are 100 percent, so the panel fills the outer container.
            panel.Width = New Unit(100, UnitType.Percentage)
            panel.Height = New Unit(100, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            Dim parser As IParserAccessor = panel
            ' The panel holds the whole visible message, with the icon, text, debug block and
            ' closing tags added in render order.
            parser.AddParsedSubObject(BuildInnerContainerStart())
            parser.AddParsedSubObject(BuildImage2())
            parser.AddParsedSubObject(BuildMessageStart())
            parser.AddParsedSubObject(BuildRadCodeBlock1())
            parser.AddParsedSubObject(BuildMessageEnd())
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerEnd() As LiteralControl
            ' Closes the outerPageContainer div opened by BuildOuterContainerStart, which wraps
            ' MainPanel.
            Return New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            ' The form contains the script manager and both containers, so all server controls
            ' render inside it.
            parser.AddParsedSubObject(BuildFormStart())
            parser.AddParsedSubObject(BuildRadScriptManager1())
            parser.AddParsedSubObject(BuildOuterContainerStart())
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(BuildOuterContainerEnd())
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDocumentEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(page As error_recordnotfound_aspx)
            ' View state for this page is always encrypted, whatever the controls request.
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Culture is set before any control is created, so every control built below uses it.
            InitializeCulture()
            Dim parser As IParserAccessor = page
            ' The five top-level pieces are added in document order, from doctype through head,
            ' body and form to the closing tags.
            parser.AddParsedSubObject(BuildDocumentStart())
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(BuildBodyStart())
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(BuildDocumentEnd())
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before BuildControlTree and rendering, because RenderHeadScriptBlock reads
            ' its opening script text from this resource.
            SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            ' Registers the file list cached in the constructor as dependencies of this page.
            AddWrappedFileDependencies(wrappedFileDependencies)
            ' Turns on request validation, so the request values the page reads afterwards are
            ' checked when first accessed.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value instead of computing one at run time.
            Return 526530238
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Hands the request straight to the base page's processing.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
