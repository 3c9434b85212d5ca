/*
 * Server-side HTML select element for the spell-checking UI that stores its look in a private
 * WebControls Style and writes it out only at render time. Render passes that object and the
 * control's CSS style collection to StyleCSSStyleCollectionMerger.SetCollection, then sets or
 * removes the class attribute from CssClass. After that it lets HtmlSelect render the element with
 * its options. TabIndex bypasses the style object and writes its attribute as soon as it is set.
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
	/// RSGenericBuilder is the builder used when this tag is parsed from markup.
	/// </summary>
	[ControlBuilder(typeof(RSGenericBuilder))]
	public class RSSelect : System.Web.UI.HtmlControls.HtmlSelect {
		/// <summary>
		/// The default 0 is never written as an attribute unless the setter runs.
		/// </summary>
		private short tabIndex=0;
		/// <summary>
		/// Backing store for every style property below; values set here have no effect on the
		/// output until Render.
		/// </summary>
		private Style _style = new Style();

    [NotifyParentProperty(true)]
    [Description("Gets or sets the background color of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public Color BackColor {
      get {
        return _style.BackColor;
      }
      set {
        _style.BackColor = value;
      }
    }

    [NotifyParentProperty(true)]
    [Description("Gets or sets the foreground color of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public Color ForeColor {
      get {
        return _style.ForeColor;
      }
      set {
        _style.ForeColor = value;
      }
    }
    [Description("Gets or sets the border color of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(true)]
    public Color BorderColor {
      get {
        return _style.BorderColor;
      }
      set {
        _style.BorderColor = value;
      }
    }

    [NotifyParentProperty(true), Description("Gets or sets the border style of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public BorderStyle BorderStyle {
      get {
        return _style.BorderStyle;
      }
      set {
        _style.BorderStyle = value;
      }
    }


    [NotifyParentProperty(true), Description("Gets or sets the border width of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public Unit BorderWidth {
      get {
        return _style.BorderWidth;
      }
      set {
        _style.BorderWidth = value;
      }
    }



    [NotifyParentProperty(true), Description("Gets or sets the width of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public Unit Width {
      get {
        return _style.Width;
      }
      set {
        _style.Width = value;
      }
    }

    [NotifyParentProperty(true), Description("Gets or sets the height of the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    public Unit Height {
      get {
        return _style.Height;
      }
      set {
        _style.Height = value;
      }
    }

    [NotifyParentProperty(true), Description("Gets the font properties associated with the Web server control.")]
    [PersistenceMode(PersistenceMode.Attribute)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public FontInfo Font {
      // Read-only; Content serialization makes the designer persist the individual font settings.
      get {
        return _style.Font;
      }
    }
    [NotifyParentProperty(true), Description("The CssClass of this control. "), PersistenceMode(PersistenceMode.Attribute)]
    public string CssClass {
      get {
        return _style.CssClass;
      }
      set {
        _style.CssClass = value;
      }
    }

		#region render
		
		/// <summary>
		/// Applies the style and css class and renders the select element.
		/// </summary>
		protected override void Render(HtmlTextWriter output) {
      // Runs before base.Render because the base writes the element from the current Style and
      // attribute collections.
      StyleCSSStyleCollectionMerger.SetCollection(_style, this.Style);

      // A null or empty CssClass removes the attribute, so a class from an earlier render is not
      // kept.
      if (CssClass != null && CssClass !="")
        this.Attributes["class"] = CssClass;
      else this.Attributes.Remove("class");
			//render the html
			base.Render(output);
		}

		#endregion

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The button tab index. ")]
		public short TabIndex {
			get {return tabIndex;}
			set { 
				tabIndex = value;
				// Removing before adding leaves exactly one TabIndex attribute after repeated
				// sets; a value of 2 becomes "2".
				this.Attributes.Remove("TabIndex");
				this.Attributes.Add("TabIndex",Convert.ToString(tabIndex));
			}
		}
	}
}
