// Stand-in for the Office core interfaces (Microsoft.Office.Core, office.dll) that an add-in's ribbon uses. Office is a
// host program: the host that loads the add-in implements IRibbonUI and IRibbonControl; this is a plain stand-in.
using System.Collections.Generic;

namespace Microsoft.Office.Core
{
    public interface IRibbonExtensibility { string GetCustomUI(string RibbonID); }
    public interface IRibbonUI { void Invalidate(); void InvalidateControl(string ControlID); }
    public interface IRibbonControl { string Id { get; } object Context { get; } string Tag { get; } }

    public class CommandBarButton
    {
        public int Id { get; set; }
        public string Caption { get; set; } = "";
    }
    /// <summary>The explorer's built-in controls by id (none unless the host adds them).</summary>
    public class CommandBars
    {
        public List<CommandBarButton> Controls { get; } = new List<CommandBarButton>();
        public CommandBarButton FindControl(object Type = null, object Id = null, object Tag = null, object Visible = null) => Controls.Find(c => Id == null || c.Id == System.Convert.ToInt32(Id));
    }
}
