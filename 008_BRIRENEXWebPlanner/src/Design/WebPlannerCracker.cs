/*
 * Design-time subclass of WebPlanner that turns on the inherited Designing flag while pre-render
 * and render run. A finally block turns it off again, so an exception cannot leave the control in
 * design mode. Render is hidden with new, not overridden, so the flag is set only when the call
 * goes through a WebPlannerCracker reference.
 */
using System;
using System.ComponentModel;
using System.Security.Permissions;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace BRIRENEX.WebPlanner.Design
{
  [ToolboxItem(false)]
  internal class WebPlannerCracker : WebPlanner
  {
    protected override void OnPreRender(EventArgs e)
    {
      Designing = true;
      try
      {
        base.OnPreRender(e);
      }
      finally
      {
        Designing = false;
      }
    }

    public new void Render(HtmlTextWriter writer)
    {
      Designing = true;
      try
      {
        base.Render(writer);
      }
      finally
      {
        Designing = false;
      }
    }
  }
}
