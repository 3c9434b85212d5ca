using System.IO;
using System.Web.UI;
using Solberix.Components.Web.pinToolbar;
using Xunit;

// The toolbar as the pages build it (021 EmailList: a Toolbar with Action, a Separator and a Return button).
public class pinToolbarTests
{
    static pinToolbar Build(out Button returnButton)
    {
        var bar = new pinToolbar { ID = "ToolbarTop" };
        var toolbar = new Toolbar { Action = "onToolbarButtonClick" };
        toolbar.Items.Add(new Separator());
        returnButton = new Button { ImageUrl = "../images/Exit.gif", Text = "Back", Tag = "RETURN", Id = "tboReturnContact", ToolTip = "Return" };
        toolbar.Items.Add(returnButton);
        var hidden = new Button { Id = "tboHidden", Tag = "HIDDEN", Visible = false };
        toolbar.Items.Add(hidden);
        bar.Items.Add(toolbar);
        return bar;
    }

    [Fact]
    public void RendersItemsAndTheClientObjectThatPagesScriptAgainst()
    {
        var bar = Build(out _);
        var sw = new StringWriter();
        bar.RenderControl(new HtmlTextWriter(sw));
        var html = sw.ToString();
        Assert.Contains("var __objToolbars_ToolbarTop=", html);
        Assert.Contains("'tboReturnContact':{id:'tboReturnContact',tag:'RETURN',action:'onToolbarButtonClick',postback:false}", html);
        Assert.Contains("<img src=\"../images/Exit.gif\"", html);
        Assert.Contains("title=\"Return\"", html);
        Assert.DoesNotContain("id=\"ToolbarTop_tboHidden\"", html);
    }

    [Fact]
    public void PostBackRaisesTheClickOfThePressedButton()
    {
        var bar = Build(out var returnButton);
        ToolbarObject clicked = null;
        bar.ButtonClick += (s, item) => clicked = item;
        ((IPostBackEventHandler)bar).RaisePostBackEvent("tboReturnContact");
        Assert.Same(returnButton, clicked);
    }
}
