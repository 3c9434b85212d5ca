Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel

''' <summary>
''' The toolbar control: renders its toolbars and their items as HTML, and gives the page the
''' client object __objToolbars_ClientID, whose getElementById(id) returns the item (id, tag).
''' Pressing a button calls its toolbar's Action(id) in the browser, or, for an item with
''' AutoPostBack, posts back and raises ButtonClick with that item on the server.
''' </summary>
<ParseChildren(True), PersistChildren(False), Designer(GetType(pinToolbarDesign)), ToolboxData("<{0}:pinToolbar runat=server></{0}:pinToolbar>")> _
Public Class pinToolbar
    Inherits WebControl
    Implements IPostBackEventHandler

    Private m_objItems As New ToolbarCollection

    Public Event ButtonClick(ByVal sender As Object, ByVal Item As ToolbarObject)

    ' The toolbar's look, as pinEdit names its four; every style renders the same here.
    Public Enum enStyle
        Style1
        Style2
        Style3
        Style4
    End Enum

    Public Property DisplayStyle As enStyle

    <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Items() As ToolbarCollection
        Get
            Return m_objItems
        End Get
    End Property

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        If Page IsNot Nothing Then Page.ClientScript.GetPostBackEventReference(Me, "")
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        Dim sItems As New System.Text.StringBuilder
        writer.Write("<div id=""" & ClientID & """ style=""width:" & Width.ToString() & ";height:" & Height.ToString() & """>")
        For Each objToolbar As Toolbar In m_objItems
            writer.Write("<table cellspacing=""0"" cellpadding=""2"" style=""background-color:buttonface;" & IIf(objToolbar.Border, "border:1px solid gray;", "") & """><tr>")
            For Each objItem As ToolbarObject In objToolbar.Items
                sItems.Append("'" & JS(objItem.Id) & "':{id:'" & JS(objItem.Id) & "',tag:'" & JS(objItem.Tag) & "',action:'" & JS(objToolbar.Action) & "',postback:" & IIf(objItem.AutoPostBack, "true", "false") & "},")
                If objItem.Visible Then writer.Write("<td>" & ItemHtml(objItem) & "</td>")
            Next
            writer.Write("</tr></table>")
        Next
        writer.Write("</div><script type=""text/javascript"">var __objToolbars_" & ClientID & "={items:{" & sItems.ToString().TrimEnd(","c) & "},getElementById:function(id){return this.items[id];},click:function(id){var o=this.items[id];if(o.postback){__doPostBack('" & UniqueID & "',id);}else if(o.action&&window[o.action]){window[o.action](id);}return false;}};</script>")
    End Sub

    Private Function ItemHtml(ByVal objItem As ToolbarObject) As String
        Dim sClick As String = "return __objToolbars_" & ClientID & ".click('" & JS(objItem.Id) & "');"
        Dim sDisabled As String = IIf(objItem.Enabled, "", " disabled=""disabled""")
        If TypeOf objItem Is Button Then
            Dim objButton As Button = CType(objItem, Button)
            Return "<a href=""#"" id=""" & ClientID & "_" & objItem.Id & """ title=""" & HttpUtility.HtmlAttributeEncode(objItem.ToolTip) & """" & IIf(objItem.Enabled, " onclick=""" & sClick & """", "") & ">" & If(objButton.ImageUrl <> "", "<img src=""" & Url(objButton.ImageUrl) & """ border=""0"" alt="""" />", "") & objButton.Text & "</a>"
        ElseIf TypeOf objItem Is Separator Then
            Return If(CType(objItem, Separator).ImageUrl <> "", "<img src=""" & Url(CType(objItem, Separator).ImageUrl) & """ alt="""" />", "|")
        ElseIf TypeOf objItem Is Label Then
            Return CType(objItem, Label).Text
        ElseIf TypeOf objItem Is Distance Then
            Return "<div style=""width:" & CType(objItem, Distance).Width & """></div>"
        ElseIf TypeOf objItem Is TextBox Then
            Return "<input type=""text"" id=""" & ClientID & "_" & objItem.Id & """ value=""" & HttpUtility.HtmlAttributeEncode(CType(objItem, TextBox).Text) & """" & sDisabled & " />"
        ElseIf TypeOf objItem Is DropDownList Then
            Dim sHtml As String = "<select id=""" & ClientID & "_" & objItem.Id & """ onchange=""" & sClick & """" & sDisabled & ">"
            For Each objListItem As ListItem In CType(objItem, DropDownList).Items
                sHtml &= "<option value=""" & HttpUtility.HtmlAttributeEncode(objListItem.Value) & """" & IIf(objListItem.Selected, " selected=""selected""", "") & ">" & HttpUtility.HtmlEncode(objListItem.Text) & "</option>"
            Next
            Return sHtml & "</select>"
        End If
        Return ""
    End Function

    Private Function Url(ByVal sUrl As String) As String
        Return If(sUrl.StartsWith("~"), ResolveUrl(sUrl), sUrl)
    End Function

    Private Shared Function JS(ByVal sText As String) As String
        Return HttpUtility.JavaScriptStringEncode(sText)
    End Function

    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        For Each objToolbar As Toolbar In m_objItems
            For Each objItem As ToolbarObject In objToolbar.Items
                If objItem.Id = eventArgument Then RaiseEvent ButtonClick(Me, objItem)
            Next
        Next
    End Sub
End Class
