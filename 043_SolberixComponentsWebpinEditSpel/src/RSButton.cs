/*
 * Server-side HTML input button for the spell-checking UI. It keeps its look in a private
 * WebControls Style and, when a mouse-out image URL is set, renders as an image link with
 * client-side image swapping instead of an input element. The style-type properties only read and
 * write that private object. Render passes it, with the control's CSS style collection, to
 * StyleCSSStyleCollectionMerger.SetCollection and turns CssClass into the class attribute before
 * choosing the output form. The tab index goes into the attribute collection as soon as it is set,
 * while the three image URLs sit in a fixed array that is read only at render.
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
	/// ExpandableObjectConverter lets a designer expand the button as a nested property, and
	/// ParseChildren(true) makes inner markup be read as properties rather than as child controls.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	[ControlBuilder(typeof(RSGenericBuilder)), ParseChildren(true)]
	public class RSButton : HtmlInputButton {

		/// <summary>
		/// Passes the HTML input type string straight through to HtmlInputButton.
		/// </summary>
		public RSButton(string type) : base(type) {
		}
		public RSButton() {
			// NoOp
		}

		/// <summary>
		/// Backing store for every style property below; none of these values reach the markup
		/// until Render runs.
		/// </summary>
		private Style _style = new Style();

		[NotifyParentProperty(true), Category("Appearance")]
		[Description("The button image URL. This is for mouse out (ie. not mouse over) and is optional.")]
		[PersistenceMode(PersistenceMode.Attribute)]
		public string ImageMouseOut {
			// Slot 0 of _buttonImages; a non-empty value here switches Render into image mode.
			get {return _buttonImages[0];}
			set {_buttonImages[0] = value;}
		}

		[NotifyParentProperty(true), Category("Appearance")]
		[Description("The button image URL. This is for mouse over and is optional.")]
		[PersistenceMode(PersistenceMode.Attribute)]
		public string ImageMouseOver {
			// Slot 1; when it is null or empty, Render preloads the mouse-out image for hover
			// instead.
			get {return _buttonImages[1];}
			set {_buttonImages[1] = value;}
		}
		
		[NotifyParentProperty(true), Category("Appearance")]
		[Description("The button image URL. This is for mouse down (click) and is optional.")]
		[PersistenceMode(PersistenceMode.Attribute)]
		public string ImageMouseDown {
			// Slot 2; when it is null or empty, Render reuses the mouse-out image for the pressed
			// state.
			get {return _buttonImages[2];}
			set {_buttonImages[2] = value;}
		}

		[NotifyParentProperty(true), PersistenceMode(PersistenceMode.Attribute),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The button text. ")]
		public override string Value {
			get {return base.Value;}
			set {base.Value = value;}
		}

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
			get  { 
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
		/// Renders the button, either as an image button with mouse effects or as a standard input button.
		/// </summary>
		protected override void Render(HtmlTextWriter output) {

			StyleCSSStyleCollectionMerger.SetCollection(_style, Style);

			// A null or empty CssClass removes any class attribute left from an earlier render, so
			// a cleared class does not linger.
			if (CssClass != null && CssClass !="")
				this.Attributes["class"] = CssClass;
			else this.Attributes.Remove("class");

			//Do we have images for the button? Render the image swapping javascript for this
			if (ImageMouseOut != null && ImageMouseOut!="") {
				// Preloads three Image objects named from ClientID; for ClientID "btn1" they are
				// btn1Out, btn1Over and btn1Down. The anchor that follows runs the onClick
				// attribute as a javascript: URL and swaps the img source on mouse events, going
				// back to the hover image on mouse up. In this mode base.Render is not called, so
				// of the attributes only class is carried over.
				output.Write("<script>" + this.ClientID + "Out=new Image();" + this.ClientID + "Out.src=\"" + _buttonImages[0] + "\";" + this.ClientID + "Over=new Image();" + this.ClientID + "Over.src=\"" + (_buttonImages[1] != null && _buttonImages[1] !="" ? _buttonImages[1] : _buttonImages[0]) + "\";" + this.ClientID + "Down=new Image();" + this.ClientID + "Down.src=\"" + (_buttonImages[2] != null && _buttonImages[2] !="" ? _buttonImages[2] : _buttonImages[0]) + "\";</script>");
				//render the html
                output.Write("<a href=\"javascript:" + this.Attributes["onClick"] + "\"><img border='0' " + "src=\"" + _buttonImages[0] + "\" onMouseOver=\"this.src=" + this.ClientID + "Over.src\" onMouseOut=\"this.src=" + this.ClientID + "Out.src\" onMouseDown=\"this.src=" + this.ClientID + "Down.src\" onMouseUp=\"this.src=" + this.ClientID + "Over.src\" " + (this.Attributes["class"] != null ? "class=\""+this.Attributes["class"] + "\"" : "") + "></a>");
			}
			else base.Render(output);
		}
		#endregion
		/// <summary>
		/// The default 0 is not written as an attribute until the TabIndex setter runs.
		/// </summary>
		private short tabIndex=0;
		/// <summary>
		/// Three URLs indexed 0 for mouse out, 1 for mouse over and 2 for mouse down; all are null
		/// until set.
		/// </summary>
		private string[] _buttonImages = new string[3];

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The button tab index. ")]
		public short TabIndex {
			get {return tabIndex;}
			set { 
				tabIndex = value;
				// Removing first keeps a single TabIndex attribute when the setter runs more than
				// once; a value of 3 is stored as the string "3".
				this.Attributes.Remove("TabIndex");
				this.Attributes.Add("TabIndex",Convert.ToString(tabIndex));
			}
		}
	}
}
