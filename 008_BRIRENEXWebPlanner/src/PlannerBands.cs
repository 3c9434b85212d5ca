/*
 * Holds the planner's band settings: primary and secondary colors for the active and inactive
 * states, plus a visibility flag, each with a default value. Serialization is custom.
 * GetObjectData writes each color as its Color.Name and the deserialization constructor rebuilds
 * it through ColorSerializer under the same key, for example "InActivePrimary" for
 * InactivePrimary. Every property carries NotifyParentProperty so edits in the property grid mark
 * the owning control as changed.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Web.UI.Design.WebControls;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
  [TypeConverter(typeof(PlannerBandsConverter))]
  [Serializable]
  public class PlannerBands : ISerializable
  {
    public PlannerBands()
    {
    }

    /// <summary>
    /// Keys must match those written in GetObjectData exactly, including the "InActive" spelling of
    /// the inactive keys.
    /// </summary>
    protected PlannerBands(SerializationInfo info, StreamingContext context)
    {
      this._activePrimary   = ColorSerializer.Deserialize(info, "ActivePrimary");
      this._activeSecondary = ColorSerializer.Deserialize(info, "ActiveSecondary");
      this._inactivePrimary = ColorSerializer.Deserialize(info, "InActivePrimary");
      this._inactiveSecondary = ColorSerializer.Deserialize(info, "InActiveSecondary");
      this._visible           = info.GetBoolean("Visible");
		}

    /// <summary>
    /// Initial values match the DefaultValue attributes, so the designer treats untouched colors as
    /// defaults and does not persist them.
    /// </summary>
    Color  _activePrimary = Color.LightSteelBlue;
    Color  _activeSecondary = Color.FromKnownColor(KnownColor.InactiveCaptionText);
    Color  _inactivePrimary = Color.Silver;
    Color  _inactiveSecondary = Color.Gainsboro;
    bool   _visible = true;

    [NotifyParentProperty(true)]
    [Description("The active primary color.")]
    [DefaultValue(typeof(Color), "LightSteelBlue")]
    public Color ActivePrimary
    {
      get { return this._activePrimary; }
      set { this._activePrimary = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(typeof(Color), "InActiveCaptionText")]
    [Description("The active secondary color.")]
    public Color ActiveSecondary
    {
      get { return this._activeSecondary; }
      set { this._activeSecondary = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(typeof(Color), "Silver")]
    [Description("Set inactive primary color.")]
    public Color InactivePrimary
    {
      get { return this._inactivePrimary; }
      set { this._inactivePrimary = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(typeof(Color), "Gainsboro")]
    [Description("Set inactive secondary color.")]
    public Color InactiveSecondary
    {
      get { return this._inactiveSecondary; }
      set { this._inactiveSecondary = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(true)]
    [Description("Indicates whether the bands are visible in the WebPlanner.")]
    public bool Visible
    {
      get { return this._visible; }
      set { this._visible = value; }
    }

    #region ISerializable Members

    void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
    {
      // Color.Name returns the known name for named colors, such as "Silver", and an ARGB hex
      // string for colors without a name.
      info.AddValue("ActivePrimary", this._activePrimary.Name);
      info.AddValue("ActiveSecondary", this._activeSecondary.Name);
      info.AddValue("InActivePrimary", this._inactivePrimary.Name);
      info.AddValue("InActiveSecondary", this._inactiveSecondary.Name);
      // Visible is stored as a plain boolean and read back with GetBoolean.
      info.AddValue("Visible", this._visible);
    }

    #endregion
  }
}
