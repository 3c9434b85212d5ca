' Builds the page's whole rendered output as a fixed control tree and hands four of its controls
' to fields inherited from RequestInfoForm. FrameworkInitialize calls __BuildControlTree, which
' calls one builder per top-level piece and adds each result to the page in render order. Builders
' for container elements call their own child builders the same way, so the call tree follows the
' markup nesting. Every builder also passes its new control to __PageInspector_SetTraceData, which
' forwards it to an optional helper found by reflection once per type and does nothing when that
' helper is absent. The shared initialised flag, string resource and dependency fields are filled
' by the first constructor and read by every instance in FrameworkInitialize. The emitted markup
' carries a jQuery Mobile page whose script fills two lists from RequestInfoForm.aspx/GetFormData
' and posts the form to RequestInfoForm.aspx/SubmitInfo.
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/RequestInfoForm.aspx. It builds the control tree from literals and HTML
    ''' controls. It stores the named controls in backbuttonLink, divHeader, divInvalidSetup and
    ''' divValidSetup, which it does not declare and so takes from RequestInfoForm.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class requestinfoform_aspx
        Inherits Global.RequestInfoForm
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by all instances: the first constructor fills these, and every later request
        ''' reuses them.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Stays Nothing for the life of the type, because the constructor's first-instance block
        ''' is the only place that assigns it. FrameworkInitialize still passes it to
        ''' SetStringResourcePointer on every request, and all text in the tree is carried inline by
        ''' the LiteralControl strings.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Typed Object because nothing here inspects it: it receives the result of
        ''' GetWrappedFileDependencies once and is passed unchanged to AddWrappedFileDependencies
        ''' for each new instance.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Looked up once, when the type is initialised. If the helper cannot be found this stays
        ''' Nothing, and every trace call below does nothing.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' A new page instance is created for each request, so this constructor runs once per
        ''' request; only the block guarded by __initialized is limited to the first run that
        ''' completes it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' The base constructor runs before anything below, so RequestInfoForm's own
            ' construction cannot see the path or the timeout assigned here.
            MyBase.New()
            ' The script posts to RequestInfoForm.aspx/GetFormData and /SubmitInfo, so the page
            ' has to stay at this path for those calls to resolve.
            Me.AppRelativeVirtualPath = "~/RequestInfoForm.aspx"
            ' Only the first instance reads the string resource and builds the dependency list.
            If Not requestinfoform_aspx.__initialized Then
                ' Left as Nothing, so the resource pointer set in FrameworkInitialize points at no
                ' text; each builder below carries its full markup in its own string.
                requestinfoform_aspx.__stringResource = Nothing
                ' VB arrays are sized by upper bound, so (1) gives two slots, 0 and 1.
                Dim dependencies(1) As String
                ' Both entries are app-relative like AppRelativeVirtualPath, so the first names
                ' this page's own markup file and the second its code file.
                dependencies(0) = "~/RequestInfoForm.aspx"
                dependencies(1) = "~/RequestInfoForm.aspx.vb"
                ' These are added to each instance in FrameworkInitialize, so a change to either
                ' file invalidates the cached page.
                requestinfoform_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, so an exception above leaves the flag False and the next instance
                ' tries again.
                requestinfoform_aspx.__initialized = True
            End If
            ' ScriptTimeout is in seconds; 30000000 is about 347 days. It is set for every
            ' instance, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not bound by name, so
        ''' RequestInfoForm has to attach its own handlers.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the literal that opens the document. Its script defines helper functions first,
        ''' then a ready handler that parses the query string, wires the global Ajax hooks, requests
        ''' the list data and attaches the submit click. getUrlVars removes the text
        ''' "#&amp;ui-state=dialog", splits everything after '?' on '&amp;' and '=', and stores each
        ''' pair twice: the name as an array item and the value as a property. For
        ''' "?UserString=abc&amp;x=1" that gives items ["UserString","x"] and
        ''' queryStringVars.UserString = "abc", which the submit body later reads. With no '?' in
        ''' the URL, indexOf gives -1, the slice starts at 0, and the whole URL becomes one name.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' This literal holds the whole document head and opens the jQuery Mobile page div.
            ' That div is closed only by the literal in __BuildControl__control13, so edits must
            ' keep the tags balanced across both literals.
            Dim literal As New LiteralControl(vbCrLf &
                vbCrLf &
                "<!DOCTYPE html>" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                "    <title>Request Information</title>" & vbCrLf &
                "    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
                "    <link rel=""Stylesheet"" type=""text/css"" href=""StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" href=""Mobile/MobileValroRix.css"" type=""text/css"" />" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/Utility.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "        var queryStringVars = [];" & vbCrLf &
                "        var validationErrors = false;" & vbCrLf &
                "        var messageDiv = """";" & vbCrLf &
                "        var homeURL = null;" & vbCrLf &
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
                "        }" & vbCrLf &
                vbCrLf &
                "        function validateFields(pageDiv) {" & vbCrLf &
                "            validationErrors = false;" & vbCrLf &
                vbCrLf &
                "            var inputMapVar = $('input[name*=""_r""]');" & vbCrLf &
                "            //Reset validation highlighted elements" & vbCrLf &
                "            inputMapVar.each(function (index) {" & vbCrLf &
                "                $('label[for=""' + this.id + '""]').removeClass(""missing"");" & vbCrLf &
                "            });" & vbCrLf &
                "            //Perform Validataion" & vbCrLf &
                "            inputMapVar.each(function (index) {" & vbCrLf &
                "                if ($(this).val() == null || $(this).val() == """") {" & vbCrLf &
                "                    $('label[for=""' + this.id + '""]').addClass(""missing"");" & vbCrLf &
                "                    validationErrors = true;" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            var textAreaRemarks = $('textarea[name*=""txtAddRemarks_r""]');" & vbCrLf &
                "            var textAreaRemarksLabel = $('label[id*=""lblRemarks""]');" & vbCrLf &
                "            //Reset validation highlighted elements" & vbCrLf &
                "            textAreaRemarksLabel.removeClass(""missing"");" & vbCrLf &
                "            //Perform Validataion" & vbCrLf &
                "            if (textAreaRemarks.val() == """") {" & vbCrLf &
                "                textAreaRemarksLabel.addClass(""missing"");" & vbCrLf &
                "                validationErrors = true;" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            //alert to error" & vbCrLf &
                "            if (validationErrors) {" & vbCrLf &
                "                showErrorMessage(""Please fill in all required fields before submitting."");" & vbCrLf &
                "            }" & vbCrLf &
                "            else {" & vbCrLf &
                "                clearMessage();" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function showErrorMessage(message) {" & vbCrLf &
                "            var div = $(messageDiv);" & vbCrLf &
                "            div.html("""");" & vbCrLf &
                "            div.removeClass(""info_message"");" & vbCrLf &
                "            div.addClass(""error_message"");" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            div.html(message);" & vbCrLf &
                "            $.mobile.silentScroll(0);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function showInfoMessage(message) {" & vbCrLf &
                "            $(messageDiv).html("""");" & vbCrLf &
                "            $(messageDiv).removeClass(""error_message"");" & vbCrLf &
                "            $(messageDiv).addClass(""info_message"");" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            $(messageDiv).html(message);" & vbCrLf &
                "            $.mobile.silentScroll(0);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function clearMessage() {" & vbCrLf &
                "            $(messageDiv).html("""");" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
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
                "                    if (errorVars[""ExceptionType""] && errorVars[""ExceptionType""].length > 0) {" & vbCrLf &
                "                        showErrorMessage(errorVars[""Message""]);" & vbCrLf &
                "                    }" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            $(document).ajaxSend(function (r, s) {" & vbCrLf &
                "                $.mobile.silentScroll(0);" & vbCrLf &
                "                $(""#ajaxLoaderAdd"").show();" & vbCrLf &
                "            });" & vbCrLf &
                "            $(document).ajaxComplete(function (r, s) {" & vbCrLf &
                "                $(""#ajaxLoaderAdd"").fadeOut();" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            //page init setting" & vbCrLf &
                "            messageDiv = ""#requestInfoFormMessages"";" & vbCrLf &
                "            clearMessage();" & vbCrLf &
                "            $(""#ajaxLoaderAdd"").hide();" & vbCrLf &
                vbCrLf &
                "            //Load Form Data" & vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""RequestInfoForm.aspx/GetFormData""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""xml""," & vbCrLf &
                "                success: function (xml) {" & vbCrLf &
                "                    $('select#lstCountries').children().remove();" & vbCrLf &
                "                    $('select#lstCountries').append(""<option value='unselected'></option>"");" & vbCrLf &
                "                    $(xml).find(""GetFormData"").each(function () {" & vbCrLf &
                "                        $('select#lstCountries').append(""<option value='"" + $(this).find(""Code"").text() + ""'>"" + $(this).find(""Description"").text() + ""</option>"");" & vbCrLf &
                "                    });" & vbCrLf &
                "                    $('select#lstCountries').selectmenu(""refresh"");" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "                    $('select#lstStates').children().remove();" & vbCrLf &
                "                    $('select#lstStates').append(""<option value='unselected'></option>"");" & vbCrLf &
                "                    $(xml).find(""GetFormData1"").each(function () {" & vbCrLf &
                "                        $('select#lstStates').append(""<option value='"" + $(this).find(""Code"").text() + ""'>"" + $(this).find(""Description"").text() + ""</option>"");" & vbCrLf &
                "                    });" & vbCrLf &
                "                    $('select#lstStates').selectmenu(""refresh"");" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbCrLf &
                "            //Add a click listener on the Contact Add button" & vbCrLf &
                "            $('#btnSubmit').click(function () {" & vbCrLf &
                vbCrLf &
                "                validateFields(""#pageRequestInfoForm"");" & vbCrLf &
                vbCrLf &
                "                if (validationErrors == false) {" & vbCrLf &
                vbCrLf &
                "                    $.ajax({" & vbCrLf &
                "                        type: ""POST""," & vbCrLf &
                "                        url: ""RequestInfoForm.aspx/SubmitInfo""," & vbCrLf &
                "                        data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', firstName : '"" + rfc3986EncodeURIComponent($('#txtAddFirstName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', lastName : '"" + rfc3986EncodeURIComponent($('#txtAddLastName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', companyName : '"" + rfc3986EncodeURIComponent($('#txtAddCompanyName').val()) +" & vbCrLf &
                "                        ""', jobTitle : '"" + rfc3986EncodeURIComponent($('#txtAddJobTitle').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine1: '"" + rfc3986EncodeURIComponent($('#txtAddAddressLine1').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine2: '"" + rfc3986EncodeURIComponent($('#txtAddAddressLine2').val()) +" & vbCrLf &
                "                        ""', country: '"" + rfc3986EncodeURIComponent($('#lstCountries').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', city: '"" + rfc3986EncodeURIComponent($('#txtAddCity').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', state: '"" + rfc3986EncodeURIComponent($('#lstStates').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', zip: '"" + rfc3986EncodeURIComponent($('#txtAddZip').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhone: '"" + rfc3986EncodeURIComponent($('#txtAddWorkPhone').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddWorkPhoneExt').val()) +" & vbCrLf &
                "                        ""', mobilePhone: '"" + rfc3986EncodeURIComponent($('#txtAddMobilePhone').val()) +" & vbCrLf &
                "                        ""', mobilePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddMobilePhoneExt').val()) +" & vbCrLf &
                "                        ""', website: '"" + rfc3986EncodeURIComponent($('#txtAddWebsite').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', email : '"" + rfc3986EncodeURIComponent($('#txtAddEmail').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', remarks: '"" + rfc3986EncodeURIComponent($('#txtAddRemarks').val()) + ""'}""," & vbCrLf &
                "                        contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                        dataType: ""json""," & vbCrLf &
                "                        success: function (data) {" & vbCrLf &
                "                            showInfoMessage(data.d);" & vbCrLf &
                "                            $('#btnSubmit').button('disable');" & vbCrLf &
                "                        }" & vbCrLf &
                "                    });" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "        });" & vbCrLf &
                "    </script>" & vbCrLf &
                vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf &
                "    <div id=""pageRequestInfoForm"" data-role=""page"" data-theme=""d"">" & vbCrLf &
                "        ")
            ' Hands the control and two numbers to the inspector helper. The last slot is True for
            ' plain literals and False for container controls. The array must keep five items,
            ' since Invoke passes it as the helper's argument list.
            Dim traceData(4) As Object
            ' Slot 0 is the control just built, so the helper receives the same object the caller
            ' goes on to add to the tree.
            traceData(0) = literal
            ' Slot 1 is Nothing in every builder of this class. Slots 2 and 3 hold fixed numbers
            ' that differ per builder and are passed through without being read here.
            traceData(1) = Nothing
            traceData(2) = 116
            traceData(3) = 8624
            traceData(4) = True
            ' In the literal's script, validateFields treats every input whose name contains "_r"
            ' as required. It first removes the "missing" class from all their labels, matched by
            ' the for attribute against the input id, and then adds the class back to each label
            ' whose input is empty. The remarks textarea is checked on its own because the
            ' selector matches input elements only. Any gap shows the error text and sets
            ' validationErrors, which the click handler reads afterwards; a clean pass clears the
            ' message area.
            Me.__PageInspector_SetTraceData(traceData)
            ' The literal's ajaxError hook parses a failed reply by hand. For {"Message":"Bad
            ' input","ExceptionType":"System.Exception"}, slice(2, lastIndexOf("}")) drops the
            ' leading {" and the closing brace, and splitting on "," gives Message":"Bad input and
            ' ExceptionType":"System.Exception". Each piece is split on ':', the first part
            ' becomes the key, and the rest is rejoined with ':' so colons inside a value survive.
            ' Stripping quotes then yields Message = Bad input, which is shown only when
            ' ExceptionType is non-empty.
            Return literal
        End Function

        ''' <summary>
        ''' throwOnError is False, so a missing assembly returns Nothing instead of throwing.
        ''' GetMethod also returns Nothing for an unknown name.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            ' Runs from a shared field initialiser, so it executes once per type before the first
            ' instance is used, and its result is cached in __PageInspector_SetTraceDataMethod.
            Dim helper As MethodInfo
            ' The second False is ignoreCase, so the type name must match in case exactly.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                ' GetMethod with only a name finds a public method, and it throws
                ' AmbiguousMatchException instead of choosing when several public overloads share
                ' that name.
                helper = helperType.GetMethod(helperName)
            Else
                helper = Nothing
            End If
            Return helper
        End Function

        ''' <summary>
        ''' Each builder calls this once, after finishing its control and before returning it, so
        ''' the helper sees controls in build order, with children always before the container that
        ''' holds them. An exception thrown inside the helper is not caught here and reaches the
        ''' builder wrapped in TargetInvocationException by Invoke.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            ' With this guard the page runs the same when the inspector assembly is absent.
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' The target is Nothing, so the helper is called as a shared method.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Holds only a line break and indent: the text between the header div's opening tag and
        ''' the back link.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 8809
            traceData(3) = 14
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Text of the back link. It becomes the anchor's only child, so it renders between the
        ''' opening and closing a tags.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl("Back")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 8941
            traceData(3) = 4
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Back link in the header. data-rel="back" makes jQuery Mobile go back in history, and
        ''' rel="external" keeps the link from being loaded by Ajax.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbackbuttonLink() As HtmlAnchor
            ' Built from inside __BuildControldivHeader, so this field is set while the header is
            ' still being assembled, before either control is added to the page.
            Dim anchor As New HtmlAnchor()
            ' Stored on the page before its children are added, so code in RequestInfoForm can
            ' reach it.
            Me.backbuttonLink = anchor
            anchor.ID = "backbuttonLink"
            ' HtmlAnchor has no properties for these data attributes, so IAttributeAccessor writes
            ' them out as given.
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-rel", "back")
            ' data-icon and data-theme are read by jQuery Mobile when it turns the link into a
            ' button; theme "b" matches the header div's own data-theme.
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-icon", "back")
            DirectCast(anchor, IAttributeAccessor).SetAttribute("rel", "external")
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-theme", "b")
            ' The child literal is built before it is attached, so its trace call runs before the
            ' anchor's own.
            Dim backText As LiteralControl = Me.__BuildControl__control4()
            Dim parser As IParserAccessor = anchor
            ' Adding the literal as a parsed sub-object puts it in the anchor's Controls
            ' collection, which is how the text ends up inside the element.
            parser.AddParsedSubObject(backText)
            Dim traceData(4) As Object
            traceData(0) = anchor
            traceData(1) = Nothing
            traceData(2) = 8823
            traceData(3) = 126
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return anchor
        End Function

        ''' <summary>
        ''' The title follows the back link inside the header, and the trailing whitespace comes
        ''' before the header div's closing tag.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "            <h1>" & vbCrLf &
                "                Request Information" & vbCrLf &
                "            </h1>" & vbCrLf &
                "        ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 8949
            traceData(3) = 84
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Header bar. Children render in the order they are added: leading whitespace, then the
        ''' back link, then the title.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivHeader() As HtmlGenericControl
            ' HtmlGenericControl renders a div carrying its ID plus whatever attributes are set
            ' through IAttributeAccessor.
            Dim div As New HtmlGenericControl("div")
            ' Assigned before the children are built, in the same order the back link uses, so the
            ' base-class field already refers to the div while its children are being created.
            Me.divHeader = div
            div.ID = "divHeader"
            ' data-role "header" makes jQuery Mobile treat this div as the page's header bar.
            DirectCast(div, IAttributeAccessor).SetAttribute("data-role", "header")
            DirectCast(div, IAttributeAccessor).SetAttribute("data-theme", "b")
            ' Each child is built just before it is added, so trace calls inside the header follow
            ' document order.
            Dim leadingLiteral As LiteralControl = Me.__BuildControl__control3()
            Dim anchor As HtmlAnchor
            Dim titleLiteral As LiteralControl
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(leadingLiteral)
            ' The back link builder also sets Me.backbuttonLink, so that field is filled as a side
            ' effect of building the header.
            anchor = Me.__BuildControlbackbuttonLink()
            parser.AddParsedSubObject(anchor)
            titleLiteral = Me.__BuildControl__control5()
            parser.AddParsedSubObject(titleLiteral)
            Dim traceData(4) As Object
            traceData(0) = div
            traceData(1) = Nothing
            traceData(2) = 8740
            traceData(3) = 299
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return div
        End Function

        ''' <summary>
        ''' Closes the header region with a marker comment and opens the content div. That div stays
        ''' open across the next three siblings and is closed by the literal from
        ''' __BuildControl__control13.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "        <!-- /header -->" & vbCrLf &
                "        <div data-role=""content"" data-theme=""d"">" & vbCrLf &
                "            ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9039
            traceData(3) = 90
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Notice text for a page that lacks its CFG_RequestInfo_* settings; it can render only
        ''' through divInvalidSetup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                <p>" & vbCrLf &
                "                    Page not properly setup. Please properly configure the CFG_RequestInfo_* settings" & vbCrLf &
                "                    in the .ini file.</p>" & vbCrLf &
                "            ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9186
            traceData(3) = 181
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Holds the configuration notice. With Visible False the div and its text are left out of
        ''' the output entirely. The notice appears only when code sets Visible to True.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivInvalidSetup() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.divInvalidSetup = div
            div.ID = "divInvalidSetup"
            div.Visible = False
            ' The notice literal is the div's only child.
            Dim literal As LiteralControl = Me.__BuildControl__control7()
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(literal)
            Dim traceData(4) As Object
            traceData(0) = div
            traceData(1) = Nothing
            traceData(2) = 9129
            traceData(3) = 244
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return div
        End Function

        ''' <summary>
        ''' Whitespace between divInvalidSetup and divValidSetup. It sits directly on the page, so
        ''' it renders whichever of the two divs is visible.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9373
            traceData(3) = 14
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' The message and spinner divs here are driven by the head script. showErrorMessage and
        ''' showInfoMessage empty #requestInfoFormMessages, swap the error_message and info_message
        ''' classes, insert the text as HTML and scroll to the top. The global ajaxSend and
        ''' ajaxComplete hooks show #ajaxLoaderAdd when any Ajax call on the page starts and fade it
        ''' out as each one completes. The ready handler hides the spinner and clears the messages
        ''' before its first request.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            ' Message area and the first form fields. The script depends on these ids:
            ' requestInfoFormMessages for messages, ajaxLoaderAdd for the spinner, and the txtAdd*
            ' ids for the submit body. Names ending in "_r" mark required fields.
            Dim literal As New LiteralControl(vbCrLf &
                "                <div id=""requestInfoFormMessages"" style=""max-height: 200px; overflow: auto; padding-bottom: 10px;"">" & vbCrLf &
                "                    <h4>" & vbCrLf &
                "                    </h4>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <div id=""ajaxLoaderAdd"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf &
                "                    <span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <div class=""ui-grid-a ui-responsive"">" & vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddFirstName"" data-mini=""true"">" & vbCrLf &
                "                            First Name *:</label>" & vbCrLf &
                "                        <input id=""txtAddFirstName"" name=""txtAddFirstName_r"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""30"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddLastName"" data-mini=""true"">" & vbCrLf &
                "                            Last Name *:</label>" & vbCrLf &
                "                        <input id=""txtAddLastName"" name=""txtAddLastName_r"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""30"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""ui-grid-a ui-responsive"">" & vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddCompanyName"" data-mini=""true"">" & vbCrLf &
                "                            Company Name:</label>" & vbCrLf &
                "                        <input id=""txtAddCompanyName"" name=""txtAddCompanyName"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""100"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddJobTitle"" data-mini=""true"">" & vbCrLf &
                "                            Job Title:</label>" & vbCrLf &
                "                        <input id=""txtAddJobTitle"" name=""txtAddJobTitle"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""100"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""ui-grid-a ui-responsive"">" & vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddAddressLine1"" data-mini=""true"">" & vbCrLf &
                "                            Address Line 1:</label>" & vbCrLf &
                "                        <input id=""txtAddAddressLine1"" name=""txtAddAddressLine1"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""50"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddAddressLine2"" data-mini=""true"">" & vbCrLf &
                "                            Address Line 2:</label>" & vbCrLf &
                "                        <input id=""txtAddAddressLine2"" name=""txtAddAddressLine2"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""50"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                ")
            ' Both message functions write their pattern inside a VB string, where backslash is no
            ' escape, so the script receives /\\r\\n/g. That pattern matches the four characters
            ' backslash, r, backslash, n as plain text, such as escapes left in a message cut
            ' straight from a JSON reply by the ajaxError hook, and turns each match into <br/>.
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9441
            traceData(3) = 3173
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' The state list is filled from the GetFormData1 elements of the GetFormData reply, the
        ''' same way the country list is filled from GetFormData elements. Its children are removed,
        ''' a blank option with value 'unselected' is added, one option per element follows, and
        ''' selectmenu("refresh") redraws the jQuery Mobile widget so the new options appear.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            ' City, state and zip fill the a, b and c blocks of a three-column grid. The state
            ' list starts with one empty option until the GetFormData reply replaces it.
            Dim literal As New LiteralControl(vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddCity"" data-mini=""true"">" & vbCrLf &
                "                            City:</label>" & vbCrLf &
                "                        <input id=""txtAddCity"" name=""txtAddCity"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""50"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label id=""lblStates"" for=""lstStates"" class=""select"" data-mini=""true"">" & vbCrLf &
                "                            State:</label>" & vbCrLf &
                "                        <select id=""lstStates"" name=""lstStates"" data-mini=""true"">" & vbCrLf &
                "                            <option></option>" & vbCrLf &
                "                        </select>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-c"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddZip"" data-mini=""true"">" & vbCrLf &
                "                            Zip:</label>" & vbCrLf &
                "                        <input id=""txtAddZip"" name=""txtAddZip"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""10"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                ")
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 12666
            traceData(3) = 1191
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Unnamed grid container: it has no ID and no field, so no member of this class refers to
        ''' it after the build. It exists to hold the three-column block from
        ''' __BuildControl__control11.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            ' The grid class is written as a raw attribute, because HtmlGenericControl has no
            ' class property.
            DirectCast(div, IAttributeAccessor).SetAttribute("class", "ui-grid-b ui-responsive")
            Dim literal As LiteralControl = Me.__BuildControl__control11()
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(literal)
            Dim traceData(4) As Object
            traceData(0) = div
            traceData(1) = Nothing
            traceData(2) = 12614
            traceData(3) = 1249
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return div
        End Function

        ''' <summary>
        ''' The GetFormData request asks for dataType "xml", so jQuery parses the reply as XML even
        ''' though the request's content type is JSON. A GetFormData element holding
        ''' &lt;Code&gt;US&lt;/Code&gt; and &lt;Description&gt;United States&lt;/Description&gt;
        ''' becomes &lt;option value='US'&gt;United States&lt;/option&gt; in lstCountries. The lists
        ''' are select elements, so the "_r" check never covers them, and an untouched list submits
        ''' 'unselected'.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            ' The country list starts empty until GetFormData fills it. btnSubmit is
            ' type="button", so clicking it never posts a form, and only the script's click
            ' handler acts. Remarks are limited to 254 characters by maxlength.
            Dim literal As New LiteralControl(vbCrLf &
                "                <br />" & vbCrLf &
                "                <label id=""lblCountries"" for=""lstCountries"" class=""select"" data-mini=""true"">" & vbCrLf &
                "                    Country:</label>" & vbCrLf &
                "                <select id=""lstCountries"" name=""lstCountries"" data-mini=""true"">" & vbCrLf &
                "                    <option></option>" & vbCrLf &
                "                </select>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""ui-grid-a ui-responsive"">" & vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <div class=""ui-grid-a"">" & vbCrLf &
                "                            <label for=""txtAddWorkPhone"" data-mini=""true"">" & vbCrLf &
                "                                Phone *:</label>" & vbCrLf &
                "                            <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                "                                <input id=""txtAddWorkPhone"" name=""txtAddWorkPhone_r"" type=""tel"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                                    maxlength=""21"" data-mini=""true"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                "                                <input id=""txtAddWorkPhoneExt"" name=""txtAddWorkPhoneExt"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                                    maxlength=""10"" data-mini=""true"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddEmail"" data-mini=""true"">" & vbCrLf &
                "                            Email *:</label>" & vbCrLf &
                "                        <input id=""txtAddEmail"" name=""txtAddEmail_r"" type=""email"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""100"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""ui-grid-a ui-responsive"">" & vbCrLf &
                "                    <div class=""ui-block-a"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <div class=""ui-grid-a"">" & vbCrLf &
                "                            <label for=""txtAddMobilePhone"" data-mini=""true"">" & vbCrLf &
                "                                Mobile Phone:</label>" & vbCrLf &
                "                            <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                "                                <input id=""txtAddMobilePhone"" name=""txtAddMobilePhone"" type=""tel"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                                    maxlength=""21"" data-mini=""true"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                "                                <input id=""txtAddMobilePhoneExt"" name=""txtAddMobilePhoneExt"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                                    maxlength=""10"" data-mini=""true"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div class=""ui-block-b"" style=""padding-right: 5px;"">" & vbCrLf &
                "                        <label for=""txtAddWebsite"" data-mini=""true"">" & vbCrLf &
                "                            Website:</label>" & vbCrLf &
                "                        <input id=""txtAddWebsite"" name=""txtAddWebsite"" type=""text"" value="""" data-clear-btn=""true""" & vbCrLf &
                "                            maxlength=""100"" data-mini=""true"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <label id=""lblRemarks"" for=""txtAddRemarks"" data-mini=""true"">" & vbCrLf &
                "                    Question or Comment *:</label>" & vbCrLf &
                "                <textarea id=""txtAddRemarks"" name=""txtAddRemarks_r"" maxlength=""254"" data-mini=""true""></textarea>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <input id=""btnSubmit"" type=""button"" value=""Submit"" data-theme=""e"" data-mini=""true"" />" & vbCrLf &
                "                <br />" & vbCrLf &
                "            ")
            ' The head script's btnSubmit handler runs validateFields and, only when nothing is
            ' missing, posts to SubmitInfo a body of the form {userString : '...', firstName :
            ' '...', ...} built by string concatenation. userString comes from
            ' queryStringVars.UserString, and each field value first passes through
            ' rfc3986EncodeURIComponent, which is defined outside this class. On success the
            ' handler shows the reply's d property as an info message and disables the button, so
            ' a further submit needs the page to be loaded again.
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 13863
            traceData(3) = 3656
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Main form container, visible by default, the opposite of divInvalidSetup. Its children
        ''' are the fields before the address grid, the grid itself, and the fields after it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivValidSetup() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.divValidSetup = div
            div.ID = "divValidSetup"
            ' With Visible True, the fields, message area and spinner render. If code hides this
            ' div, the elements the head script looks up, such as #btnSubmit and #lstCountries,
            ' are absent and its jQuery selections match nothing.
            div.Visible = True
            ' control9 holds the message area and the name, company and address rows; control10
            ' holds the city, state and zip grid; control12 holds the country list, phone, email,
            ' website, remarks and submit button.
            Dim leadingLiteral As LiteralControl = Me.__BuildControl__control9()
            Dim addressGrid As HtmlGenericControl
            Dim trailingLiteral As LiteralControl
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(leadingLiteral)
            addressGrid = Me.__BuildControl__control10()
            parser.AddParsedSubObject(addressGrid)
            trailingLiteral = Me.__BuildControl__control12()
            parser.AddParsedSubObject(trailingLiteral)
            Dim traceData(4) As Object
            traceData(0) = div
            traceData(1) = Nothing
            traceData(2) = 9387
            traceData(3) = 8138
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return div
        End Function

        ''' <summary>
        ''' Closes, in order, the content div opened by __BuildControl__control6 and the page div
        ''' opened at the end of __BuildControl__control2, then body and html.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "        </div>" & vbCrLf &
                "    <!-- /content -->" & vbCrLf &
                "    </div>" & vbCrLf &
                "    <!-- /page -->" & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 17525
            traceData(3) = 91
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Children are added in document order, which is also their render order.
        ''' InitializeCulture runs first, so the culture is in place before any control is built.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As requestinfoform_aspx)
            Me.InitializeCulture()
            Dim headLiteral As LiteralControl = Me.__BuildControl__control2()
            Dim header As HtmlGenericControl
            Dim contentLiteral As LiteralControl
            Dim invalidSetup As HtmlGenericControl
            Dim separatorLiteral As LiteralControl
            Dim validSetup As HtmlGenericControl
            Dim closingLiteral As LiteralControl
            ' __ctrl is the page itself, because FrameworkInitialize passes Me, so these top-level
            ' children go straight into the page's Controls collection.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(headLiteral)
            ' Building the header also fills divHeader and backbuttonLink, and building the two
            ' setup divs below fills divInvalidSetup and divValidSetup, so all four fields are set
            ' once this method returns.
            header = Me.__BuildControldivHeader()
            parser.AddParsedSubObject(header)
            contentLiteral = Me.__BuildControl__control6()
            parser.AddParsedSubObject(contentLiteral)
            ' Both setup divs are always added to the tree; their Visible values, not their
            ' presence, decide which one renders.
            invalidSetup = Me.__BuildControldivInvalidSetup()
            parser.AddParsedSubObject(invalidSetup)
            separatorLiteral = Me.__BuildControl__control8()
            parser.AddParsedSubObject(separatorLiteral)
            validSetup = Me.__BuildControldivValidSetup()
            parser.AddParsedSubObject(validSetup)
            ' Added last, so its closing tags follow everything else; any control added after it
            ' would render outside the closing html tag.
            closingLiteral = Me.__BuildControl__control13()
            parser.AddParsedSubObject(closingLiteral)
        End Sub

        ''' <summary>
        ''' Order matters here: the string resource pointer is set before the tree is built, and the
        ''' file dependencies are added after it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(requestinfoform_aspx.__stringResource, 0)
            ' Building inside FrameworkInitialize means the tree exists before the Init events
            ' run, so RequestInfoForm's handlers find the four named fields already set.
            Me.__BuildControlTree(Me)
            ' Uses the list built once by the first constructor, so each instance registers the
            ' same two files.
            Me.AddWrappedFileDependencies(requestinfoform_aspx.__fileDependencies)
            ' Turns on request validation, so form, query string and cookie values are checked
            ' when they are first read.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant, the same for every instance and request; nothing at run
            ' time computes it.
            Return 1970640571
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Only forwards to the base implementation, which runs the page lifecycle, including
            ' the call to FrameworkInitialize above.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
