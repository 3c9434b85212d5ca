Imports System.IO
Imports System.Web.UI
Imports Solberix.Components.Web.pinToolbar
Imports Xunit

' The toolbar as the pages build it (021 EmailList: a Toolbar with Action, a Separator and a Return button).
Public Class pinToolbarTests
    Private Shared Function Build(ByRef returnButton As Button) As pinToolbar
        Dim bar = New pinToolbar With {.ID = "ToolbarTop"}
        Dim toolbar = New Toolbar With {.Action = "onToolbarButtonClick"}
        toolbar.Items.Add(New Separator())
        returnButton = New Button With {.ImageUrl = "../images/Exit.gif", .Text = "Back", .Tag = "RETURN", .Id = "tboReturnContact", .ToolTip = "Return"}
        toolbar.Items.Add(returnButton)
        Dim hidden = New Button With {.Id = "tboHidden", .Tag = "HIDDEN", .Visible = False}
        toolbar.Items.Add(hidden)
        bar.Items.Add(toolbar)
        Return bar
    End Function

    <Fact>
    Public Sub RendersItemsAndTheClientObjectThatPagesScriptAgainst()
        Dim bar = Build(Nothing)
        Dim sw = New StringWriter()
        bar.RenderControl(New HtmlTextWriter(sw))
        Dim html = sw.ToString()
        Assert.Contains("var __objToolbars_ToolbarTop=", html)
        Assert.Contains("'tboReturnContact':{id:'tboReturnContact',tag:'RETURN',action:'onToolbarButtonClick',postback:false}", html)
        Assert.Contains("<img src=""../images/Exit.gif""", html)
        Assert.Contains("title=""Return""", html)
        Assert.DoesNotContain("id=""ToolbarTop_tboHidden""", html)
    End Sub

    <Fact>
    Public Sub PostBackRaisesTheClickOfThePressedButton()
        Dim returnButton As Button = Nothing
        Dim bar = Build(returnButton)
        Dim clicked As ToolbarObject = Nothing
        AddHandler bar.ButtonClick, Sub(s, item) clicked = item
        DirectCast(bar, IPostBackEventHandler).RaisePostBackEvent("tboReturnContact")
        Assert.Same(returnButton, clicked)
    End Sub
End Class
