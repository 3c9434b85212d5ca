/*
 * Event arguments carrying a ribbon control's Id, a kind from EnType, and text or state values,
 * handed to two handler delegates.
 */
using System;

/*IMPLEMENTATIONS*/
namespace  Solberix.Components.Web.pinRibbon
{
  public  class RibbonEvent : System.EventArgs
  {

    /// <summary>
    /// Visible and Enabled start true, so a handler that sets neither leaves the control shown and
    /// usable.
    /// </summary>
    private  bool  visible = true;
    private  bool  enabled = true;
    public  RibbonEvent.EnType Type {get; set;}
    public  string Id {get; set;}
    public  string Tag {get; set;}
    public  string Value {get; set;}
    public 	bool Visible
    {
      get { return visible; }
      set { visible = value; }
    }
    public 	bool Enabled
    {
      get { return enabled; }
      set { enabled = value; }
    }
    public    enum EnType
    {
      Label,
      Tag,
      ScreenTip,
      SuperTip,
      Tip,
      Visible,
      Enabled,
      Title
    }
  }

  /// <summary>
  /// Both delegates share one signature, so one method can handle either event.
  /// </summary>
  public delegate  void ControlStatusEventHandler(object sender, RibbonEvent e);
  public delegate  void LocalizeEventHandler(object sender, RibbonEvent e);

}
