' Builds and serves the signature-capture page. The constructor records the page's two file
' dependencies once per application domain. FrameworkInitialize then assembles a fixed control
' tree of literal HTML, one collapsible div and two server-side buttons. The browser script
' embedded in that HTML reads id, type, UserString, cid and cat from the query string, asks the
' page's GetSignature endpoint for any stored signature and redraws it, and on Accept posts the
' drawn signature to AddSignature. Each built control is also passed to an optional tracing
' helper, found once by reflection and skipped when absent. The builders must run in the order
' __BuildControlTree calls them, because tags opened in one literal are closed in later ones.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/SignaturePage.aspx, deriving from SignaturePage; the btnSignatureAccept,
    ''' btnSignatureClear and divSignature fields it assigns come from that base. Implementing
    ''' IRequiresSessionState makes ASP.NET load session state with write access for every request
    ''' to this page.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class signaturepage_aspx
        Inherits Global.SignaturePage
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Set after the shared dependency list has been built, so later instances skip that work;
        ''' it is shared by all instances in the application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Wrapped dependency list produced in the first constructor run and attached to each
        ''' instance's response in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once, when the type is first used; it stays Nothing when the tracing helper
        ''' type or its SetTraceData method cannot be found, and then every trace call below does
        ''' nothing.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' Sets the path the page reports, fills the shared dependency list on first construction
        ''' only, and sets the script timeout on every construction.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' The same app-relative path is the first dependency recorded below.
            Me.AppRelativeVirtualPath = "~/SignaturePage.aspx"
            If Not signaturepage_aspx.__initialized Then
                ' A VB array bound is the upper index, so dependencies(1) holds two entries: the
                ' markup file and its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/SignaturePage.aspx"
                dependencies(1) = "~/SignaturePage.aspx.vb"
                ' The list is wrapped once and reused; every later instance hands this same object
                ' to AddWrappedFileDependencies.
                signaturepage_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                signaturepage_aspx.__initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is reassigned for each new page instance,
            ' not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops ASP.NET from wiring handlers such as Page_Load by name, so any
        ''' page event handling has to be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Emits the document from its start through the opening of the content div: stylesheet and
        ''' script references for jQuery, jQuery Mobile, the signature pad plugin and json2, plus
        ''' the client script. The body, page div and content div it opens stay open until
        ''' __BuildControl__control9, so this literal must be the first child. The message functions
        ''' HTML-escape text through a detached div. The VB string passes /\\r\\n/ through
        ''' unchanged, so that regex matches a literal backslash-r-backslash-n as found in JSON
        ''' error text, turning it into &lt;br/&gt;. Double quotes become spaces.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' getUrlVars drops the dialog hash suffix, then stores each name=value pair as an
            ' array entry and a named property. For example, ?id=5&type=Job&UserString=abc gives
            ' objectID '5' and objectType 'Job'; if id or type is missing, the defaults 0 and an
            ' empty string stay. The ajaxError handler drops the first two characters and
            ' everything from the last brace, splits on "," and then on the first colon. It
            ' redirects to ../Login.aspx with the Message value when ExceptionType is
            ' System.UnauthorizedAccessException, and otherwise shows the trimmed text. Replies
            ' are read from data.d.
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbCrLf &
                "<!DOCTYPE html>" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                "    <title>Signature</title>" & vbCrLf &
                "    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
                "    <link rel=""Stylesheet"" type=""text/css"" href=""StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" type=""text/css"" href=""StyleSheets/SignaturePad/jquery.signaturepad.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" type=""text/css""  href=""Mobile/MobileValroRix.css""/>" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/SignaturePad/jquery.signaturepad.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/SignaturePad/json2.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "        .bar" & vbCrLf &
                "        {" & vbCrLf &
                "            height: 18px;" & vbCrLf &
                "            background: green;" & vbCrLf &
                "        }" & vbCrLf &
                "    </style>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf &
                "        var queryStringVars = []; " & vbCrLf &
                "        var validationErrors = false;" & vbCrLf &
                "        var messageDiv = ""#Messages""; ;" & vbCrLf &
                "        var objectID = 0;" & vbCrLf &
                "        var objectType = """";" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "        function getUrlVars() {" & vbCrLf &
                "            var href = window.location.href.replace(""#&ui-state=dialog"", """")" & vbCrLf &
                "            var hash;" & vbCrLf &
                "            var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');" & vbCrLf &
                "            for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                "                hash = hashes[i].split(""="");" & vbCrLf &
                "                queryStringVars.push(hash[0]);" & vbCrLf &
                "                queryStringVars[hash[0]] = hash[1];" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            if (""id"" in queryStringVars) {" & vbCrLf &
                "                objectID = queryStringVars[""id""];" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            if (""type"" in queryStringVars) {" & vbCrLf &
                "                objectType = queryStringVars[""type""];" & vbCrLf &
                "            }" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "        function showErrorMessage(message) {" & vbCrLf &
                "            if (message.indexOf(',""StackTrace""') > 0) {" & vbCrLf &
                "                message = message.substring(0, message.indexOf(',""StackTrace""'));" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            var div = $(messageDiv);" & vbCrLf &
                "            div.html("""");" & vbCrLf &
                "            div.removeClass(""info_message"");" & vbCrLf &
                "            div.addClass(""error_message"");" & vbCrLf &
                "            message = $(""<div/>"").text(message).html();" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/""/g, "" "");" & vbCrLf &
                "            div.html(message);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function showInfoMessage(message) {" & vbCrLf &
                "            var div = $(messageDiv);" & vbCrLf &
                "            div.html("""");" & vbCrLf &
                "            div.removeClass(""error_message"");" & vbCrLf &
                "            div.addClass(""info_message"");" & vbCrLf &
                "            message = $(""<div/>"").text(message).html();" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/""/g, "" "");" & vbCrLf &
                "            div.html(message);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function clearMessage() {" & vbCrLf &
                "            $(messageDiv).html("""");" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "        function RegenerateSignature() {" & vbCrLf &
                vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""SignaturePage.aspx/GetSignature""," & vbCrLf &
                "                data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            ""', objectType: '"" + objectType +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            ""', objectID: '"" + objectID +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            ""'}""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""json""," & vbCrLf &
                "                success: function (data) {" & vbCrLf &
                "                    if (data.d.length > 0) {" & vbCrLf &
                "                        $('.sigPad').signaturePad({ displayOnly: true }).regenerate(data.d);" & vbCrLf &
                "                    }" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "    </script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "        $(document).ready(function () {" & vbCrLf &
                vbCrLf &
                "            getUrlVars();" & vbCrLf &
                vbCrLf &
                "            $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {" & vbCrLf &
                "                var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));" & vbCrLf &
                "                if (errorStr.length > 0) {" & vbCrLf &
                "                    var hashes = errorStr.split('"",""');" & vbCrLf &
                "                    var key;" & vbCrLf &
                "                    var errorVars = [];" & vbCrLf &
                "                    for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                "                        hash = hashes[i].split("":"");" & vbCrLf &
                "                        if (hash.length >= 2) {" & vbCrLf &
                "                            key = hash[0].replace(/""/g, """");" & vbCrLf &
                "                            errorVars.push(key);" & vbCrLf &
                "                            errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");" & vbCrLf &
                "                        }" & vbCrLf &
                "                    }" & vbCrLf &
                "                    if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {" & vbCrLf &
                "                        window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);" & vbCrLf &
                "                    }" & vbCrLf &
                "                    else {" & vbCrLf &
                "                        showErrorMessage(errorStr);" & vbCrLf &
                "                    }" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            $(document).ajaxSend(function (r, s) {" & vbCrLf &
                "                $(""#ajaxLoader"").show();" & vbCrLf &
                "            });" & vbCrLf &
                "            $(document).ajaxStop(function (r, s) {" & vbCrLf &
                "                $(""#ajaxLoader"").fadeOut();" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "            //Setup the Signature Pad" & vbCrLf &
                "            var options = { defaultAction: 'drawIt'," & vbCrLf &
                "                drawOnly: true," & vbCrLf &
                "                lineTop: 90," & vbCrLf &
                "                lineMargin: 20," & vbCrLf &
                "                penColour: '#000'" & vbCrLf &
                "            };" & vbCrLf &
                "            var sigAPI = $('.sigPad').signaturePad(options);" & vbCrLf &
                "            $('.sigPad').signaturePad();" & vbCrLf &
                vbCrLf &
                "            RegenerateSignature();" & vbCrLf &
                vbCrLf &
                "            clearMessage();" & vbCrLf &
                "            $(""#ajaxLoader"").hide();" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "            //Add a click listener on the Signature Accept button  " & vbCrLf &
                "            $('#btnSignatureAccept').click(function () {" & vbCrLf &
                "                $.ajax({" & vbCrLf &
                "                    type: ""POST""," & vbCrLf &
                "                    url: ""SignaturePage.aspx/AddSignature""," & vbCrLf &
                "                    data: ""{userString: '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', objectType: '"" + objectType +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', objectID: '"" + objectID +" & vbCrLf &
                "                            ""', contactID: '"" + queryStringVars[""cid""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', categoryCode: '"" + queryStringVars[""cat""] +" & vbCrLf &
                "        " & vbTab & vbTab & vbTab & vbTab & vbTab & """', signature: '"" + sigAPI.getSignatureString() +" & vbCrLf &
                "        " & vbTab & vbTab & vbTab & vbTab & vbTab & """'}""," & vbCrLf &
                "                    contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                    dataType: ""json""," & vbCrLf &
                "                    success: function (data) {" & vbCrLf &
                "                        showInfoMessage(data.d);" & vbCrLf &
                "                    }" & vbCrLf &
                "                });" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            //Add a click listener on the Signature Clear button" & vbCrLf &
                "            $('#btnSignatureClear').click(function () {" & vbCrLf &
                "                sigAPI.clearCanvas();" & vbCrLf &
                "                $('#btnSignatureAccept').button(""enable"");" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "        });" & vbCrLf &
                vbCrLf &
                "    </script>" & vbCrLf &
                vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf &
                "    <div id=""pageSignature"" data-role=""page"" data-theme=""c"">" & vbCrLf &
                "        <div data-role=""content"" data-theme=""c"">" & vbCrLf &
                "            <div id=""ajaxLoader"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf &
                "                <span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf &
                "            </div>" & vbCrLf &
                "            ")
            ' Hands the finished literal to the tracing helper before returning it; when the
            ' helper was not resolved this call does nothing and the literal is returned
            ' unchanged.
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 107, 7040, True})
            Return literal
        End Function

        ''' <summary>
        ''' Looks the helper type up by assembly-qualified name with throwOnError and ignoreCase
        ''' both False, so a type that cannot be found gives Nothing instead of an exception.
        ''' GetMethod likewise gives Nothing when no public method has that name, and the caller
        ''' stores whichever result comes back.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            Dim helperMethod As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                helperMethod = helperType.GetMethod(helperName)
            Else
                helperMethod = Nothing
            End If
            Return helperMethod
        End Function

        ''' <summary>
        ''' Invokes the resolved helper as a shared method, with no target instance, passing the
        ''' parameter array through unchanged; each builder fills it with the control, a Nothing
        ''' slot, two integers and a flag.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If signaturepage_aspx.__PageInspector_SetTraceDataMethod IsNot Nothing Then
                signaturepage_aspx.__PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Emits only a line break and indentation between the ajaxLoader div and divSignature.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7164, 14, True})
            Return literal
        End Function

        ''' <summary>
        ''' Opening markup inside divSignature: the heading, the .sigPad container with its canvas
        ''' and hidden output input that the signature pad plugin binds to, and the opening of the
        ''' two-column grid and its first block. Those grid divs are closed later by
        ''' __BuildControl__control6 and __BuildControl__control8.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                <h4>" & vbCrLf &
                "                    Signature</h4>" & vbCrLf &
                "                <div class=""sigPad"" style=""width:460px;height:130px;"">" & vbCrLf &
                "                    <div id=""signatureWrapper"" class=""sig sigWrapper"">" & vbCrLf &
                "                        <canvas id=""canvasSignature"" width=""455px"" height=""120px"" class=""pad"">" & vbCrLf &
                "                    </canvas>" & vbCrLf &
                "                        <input type=""hidden"" name=""output"" class=""output"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""ui-grid-a"" style=""text-align: center;"">" & vbCrLf &
                "                    <div class=""ui-block-a"">" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7319, 624, True})
            Return literal
        End Function

        ''' <summary>
        ''' Inner text of the Accept button; it becomes the button's only child, so it renders
        ''' between the button's tags.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                            Accept")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8034, 36, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds the Accept button and stores it in the inherited field before setting attributes.
        ''' The page is its naming container, so the rendered id is btnSignatureAccept, which the
        ''' client script selects to attach the AddSignature post. type=button keeps a click from
        ''' submitting anything by itself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureAccept() As HtmlButton
            Dim button As HtmlButton = New HtmlButton()
            Me.btnSignatureAccept = button
            button.ID = "btnSignatureAccept"
            ' IAttributeAccessor writes these attributes into the rendered tag as given; jQuery
            ' Mobile reads data-theme when it enhances the button.
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            CType(button, IAttributeAccessor).SetAttribute("value", "Accept")
            CType(button, IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As LiteralControl = Me.__BuildControl__control5()
            ' AddParsedSubObject appends the text as a child control, the same path markup content
            ' takes.
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(literal)
            ' Traced only after its child text is attached, so the traced button is complete.
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7943, 136, False})
            Return button
        End Function

        ''' <summary>
        ''' Closes the first grid block, which holds Accept, and opens the second block for Clear.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"">" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8079, 100, True})
            Return literal
        End Function

        ''' <summary>
        ''' Inner text of the Clear button.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                            Clear")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8268, 35, True})
            Return literal
        End Function

        ''' <summary>
        ''' Mirrors the Accept builder for Clear. The client script binds #btnSignatureClear to
        ''' clear the canvas and re-enable Accept, so this ID must match that selector.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureClear() As HtmlButton
            Dim button As HtmlButton = New HtmlButton()
            Me.btnSignatureClear = button
            button.ID = "btnSignatureClear"
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            CType(button, IAttributeAccessor).SetAttribute("value", "Clear")
            CType(button, IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As LiteralControl = Me.__BuildControl__control7()
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8179, 133, False})
            Return button
        End Function

        ''' <summary>
        ''' Closes the second grid block and then the grid opened in __BuildControl__control4.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8312, 66, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds the collapsible container for the signature pad and both buttons; jQuery Mobile
        ''' reads data-collapsed=false and renders it expanded. Children go in document order:
        ''' opening markup, Accept, separator, Clear, closing markup. Swapping any two would pair
        ''' the literals' open and close tags with the wrong elements.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivSignature() As HtmlGenericControl
            Dim div As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divSignature = div
            div.ID = "divSignature"
            CType(div, IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(div, IAttributeAccessor).SetAttribute("data-collapsed", "false")
            CType(div, IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(div, IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim headerLiteral As LiteralControl = Me.__BuildControl__control4()
            Dim acceptButton As HtmlButton
            Dim middleLiteral As LiteralControl
            Dim clearButton As HtmlButton
            Dim footerLiteral As LiteralControl
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(headerLiteral)
            acceptButton = Me.__BuildControlbtnSignatureAccept()
            parser.AddParsedSubObject(acceptButton)
            middleLiteral = Me.__BuildControl__control6()
            parser.AddParsedSubObject(middleLiteral)
            clearButton = Me.__BuildControlbtnSignatureClear()
            parser.AddParsedSubObject(clearButton)
            footerLiteral = Me.__BuildControl__control8()
            parser.AddParsedSubObject(footerLiteral)
            ' Traced after all five children are added.
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 7178, 1206, False})
            Return div
        End Function

        ''' <summary>
        ''' Closes everything opened by __BuildControl__control2. It first adds the Messages div
        ''' that showErrorMessage, showInfoMessage and clearMessage write into. It then closes the
        ''' content div, page div, body and html, so it must be the last child.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "            <div id=""Messages"" style=""max-height: 200px; overflow: auto"">" & vbCrLf &
                "                <h4>" & vbCrLf &
                "                </h4>" & vbCrLf &
                "            </div>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <!-- /content -->" & vbCrLf &
                "    </div>" & vbCrLf &
                "    <!-- /page -->" & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8384, 235, True})
            Return literal
        End Function

        ''' <summary>
        ''' Assembles the page's children on the instance passed in. InitializeCulture runs before
        ''' any control is built. The four children are added as head literal, spacer, divSignature
        ''' and tail literal, which is their order in the rendered HTML.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As signaturepage_aspx)
            Me.InitializeCulture()
            Dim headLiteral As LiteralControl = Me.__BuildControl__control2()
            Dim spacerLiteral As LiteralControl
            Dim signatureDiv As HtmlGenericControl
            Dim tailLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(headLiteral)
            spacerLiteral = Me.__BuildControl__control3()
            parser.AddParsedSubObject(spacerLiteral)
            signatureDiv = Me.__BuildControldivSignature()
            parser.AddParsedSubObject(signatureDiv)
            tailLiteral = Me.__BuildControl__control9()
            parser.AddParsedSubObject(tailLiteral)
        End Sub

        ''' <summary>
        ''' The base call runs first, then the tree is built, then the shared dependencies from the
        ''' constructor are attached to this response. Last, request validation is switched on, so
        ''' Form, QueryString and Cookies are checked when first read.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(signaturepage_aspx.__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant for this page type rather than computing one.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 265747121
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
