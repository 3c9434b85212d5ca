/*
 * Label used in the spell-checking UI whose overridden members only pass through to the
 * WebControls Label base. They are re-declared to attach designer metadata:
 * PersistenceMode.Attribute keeps each value as a tag attribute, and NotifyParentProperty reports
 * changes to the parent property in the designer. State and rendering belong entirely to the base
 * class.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;


namespace Solberix.Components.Web.pinEdit.Spell {
	/// <summary>
	/// Hidden from the toolbox. ControlBuilder selects RSGenericBuilder to build the control from
	/// its markup, and ParseChildren(true) reads inner markup as properties.
	/// </summary>
	[ToolboxItem(false)]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	[ControlBuilder(typeof(RSGenericBuilder)), ParseChildren(true)]
	public class RSLabel : System.Web.UI.WebControls.Label {

		/// <summary>
		/// No setup beyond what the base Label constructor does.
		/// </summary>
		public RSLabel() {
    }

		/// <summary>
		/// Each property below passes get and set unchanged to base, so setting it here behaves the
		/// same as on a plain Label.
		/// </summary>
		[Description("Gets or sets the background color of the Web server control."), PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(true)]
		public override System.Drawing.Color BackColor {
			get{
        return base.BackColor;
      }
			set{
        base.BackColor = value;
      }
		}
		[Description("Gets or sets the foreground color of the Web server control."), PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(true)]
		public override System.Drawing.Color ForeColor {
			get {
        return base.ForeColor;
      }
			set {
        base.ForeColor = value;
      }
		}

    [NotifyParentProperty(true), Description("Gets or sets the border color of the Web server control."), PersistenceMode(PersistenceMode.Attribute)]
    public override System.Drawing.Color BorderColor {
      get {
        return base.BorderColor;
      }
      set {
        base.BorderColor = value;
      }
    }

    [Description("Gets or sets the border style of the Web server control."), PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(true)]
    public override System.Web.UI.WebControls.BorderStyle BorderStyle {
      get {
        return base.BorderStyle;
      }
      set {
        base.BorderStyle = value;
      }
    }


    [NotifyParentProperty(true), Description("Gets or sets the border width of the Web server control."), PersistenceMode(PersistenceMode.Attribute)]
    public override System.Web.UI.WebControls.Unit BorderWidth {
      get {
        return base.BorderWidth;
      }
      set {
        base.BorderWidth = value;
      }
    }



    [NotifyParentProperty(true), Description("Gets or sets the width of the Web server control."), PersistenceMode(PersistenceMode.Attribute)]
    public override System.Web.UI.WebControls.Unit Width {
      get {
        return base.Width;
      }
      set {
        base.Width = value;
      }
    }

    [NotifyParentProperty(true), Description("Gets or sets the height of the Web server control."), PersistenceMode(PersistenceMode.Attribute)]
    public override System.Web.UI.WebControls.Unit Height {
      get {
        return base.Height;
      }
      set {
        base.Height = value;
      }
    }

    /// <summary>
    /// Read-only; Content serialization makes the designer persist the individual font settings
    /// rather than the FontInfo object as a whole.
    /// </summary>
    [NotifyParentProperty(true), Description("Gets the font properties associated with the Web server control."), PersistenceMode(PersistenceMode.Attribute), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public override System.Web.UI.WebControls.FontInfo Font {
      get {
        return base.Font;
      }
    }
    [Description("The CssClass of this control. "), PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(true)]
    public override string CssClass {
      get {
        return base.CssClass;
      }
      set {
        base.CssClass = value;
      }
    }

		/// <summary>The label text property. </summary>
		[PersistenceMode(PersistenceMode.Attribute),NotifyParentProperty(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("The label text. ")]
		public override string Text {
			// Reads and writes the base Label text unchanged; Visible serialization lets the
			// designer write this value out, unlike the hidden Value on the input controls.
			get {return base.Text;}
			set {
				base.Text = value;
			}
		}
	}
}
