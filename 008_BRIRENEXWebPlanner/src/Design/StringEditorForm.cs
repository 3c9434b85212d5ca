/*
 * A Windows Forms dialog for editing a list of strings as multiline text, one item per line.
 * Callers load it through AsListItemCollection, AsStringCollection or Value, show it, and read the
 * edited list back through the same kind of property. The _modified flag is set by every
 * TextChanged event and cleared after a collection setter fills the text box. While the flag is
 * clear, a getter returns the collection it was given instead of rebuilding one.
 */
namespace BRIRENEX.WebPlanner.Design
{
  using System;
  using System.Collections.Specialized;
  using System.ComponentModel;
  using System.Drawing;
  using System.Web.UI.WebControls;
  using System.Windows.Forms;
  /// <summary>
  /// Summary description for StringEditorForm.
  /// </summary>
  internal class StringEditorForm : System.Windows.Forms.Form
  {
    private System.Windows.Forms.Button buttonOK;
    private System.Windows.Forms.Button buttonCancel;
    private System.Windows.Forms.TextBox textBoxStrings;
    private System.Windows.Forms.Timer timer1;
    private System.Windows.Forms.Timer timer2;

    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components;

    /// <summary>
    /// Each collection setter stores only its own original, so setting AsListItemCollection and
    /// then reading AsStringCollection still rebuilds the list from the text.
    /// </summary>
    private ListItemCollection _originalListItemCollection;
    private StringCollection _originalStringCollection;
    private bool _modified = false;

    /// <summary>
    /// Constructs a new StringEditorForm class instance.
    /// </summary>
    public StringEditorForm()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
      if( disposing )
      {
        if(components != null)
        {
          components.Dispose();
        }
      }
      base.Dispose( disposing );
    }
    ///<exclude/>
    #region Windows Form Designer generated code
    /// <summary>
    /// Method for InitializeComponent.
    /// </summary>
    private void InitializeComponent() {
      this.components = new System.ComponentModel.Container();
      this.buttonOK = new System.Windows.Forms.Button();
      this.textBoxStrings = new System.Windows.Forms.TextBox();
      this.buttonCancel = new System.Windows.Forms.Button();
      this.timer1 = new System.Windows.Forms.Timer(this.components);
      this.timer2 = new System.Windows.Forms.Timer(this.components);
      this.SuspendLayout();
      this.buttonOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
      this.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.buttonOK.Location = new System.Drawing.Point(224, 224);
      this.buttonOK.Name = "buttonOK";
      this.buttonOK.Size = new System.Drawing.Size(72, 24);
      this.buttonOK.TabIndex = 1;
      this.buttonOK.Text = "OK";
      this.textBoxStrings.AcceptsReturn = true;
      this.textBoxStrings.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
      this.textBoxStrings.Location = new System.Drawing.Point(8, 8);
      this.textBoxStrings.Multiline = true;
      this.textBoxStrings.Name = "textBoxStrings";
      this.textBoxStrings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
      this.textBoxStrings.Size = new System.Drawing.Size(368, 208);
      this.textBoxStrings.TabIndex = 0;
      this.textBoxStrings.Text = "";
      this.textBoxStrings.TextChanged += new System.EventHandler(this.textBoxStrings_TextChanged);
      this.buttonCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
      this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.buttonCancel.Location = new System.Drawing.Point(312, 224);
      this.buttonCancel.Name = "buttonCancel";
      this.buttonCancel.Size = new System.Drawing.Size(64, 24);
      this.buttonCancel.TabIndex = 2;
      this.buttonCancel.Text = "Cancel";
      this.AcceptButton = this.buttonOK;
      this.CancelButton = this.buttonCancel;
      this.ClientSize = new System.Drawing.Size(384, 254);
      this.Controls.Add(this.buttonCancel);
      this.Controls.Add(this.textBoxStrings);
      this.Controls.Add(this.buttonOK);
      this.MinimizeBox = false;
      this.Name = "StringEditorForm";
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "String editor";
      this.ResumeLayout(false);
    }
    #endregion

    /// <summary>
    /// Any edit, including text assigned in code, makes the getters rebuild their result from the
    /// text instead of returning the original collection.
    /// </summary>
    private void textBoxStrings_TextChanged(object sender, System.EventArgs e)
    {
      _modified = true;
    }

    /// <summary>
    /// Gets or sets the string edited as a ListItemCollection
    /// </summary>
    public ListItemCollection AsListItemCollection 
    {
      get
      {
        // If the user made no edits, the caller gets back the same instance it passed in, not a
        // copy.
        if (!_modified && (_originalListItemCollection != null))
          return _originalListItemCollection;
        
        ListItemCollection result = new ListItemCollection();

        char[] cutChars = new char[1];
        // The text is split on '\n' only, so "a\r\nb" gives "a\r" and "b". Empty text gives one
        // empty item, and a trailing newline adds an empty last item.
        string[] lines = Value.Split(new char[] {'\n'});
        
     foreach(string line in lines )
        { 
          // TrimEnd removes the '\r' left by Windows line breaks, so "a\r" becomes "a".
          cutChars[0] = '\r';             
          string cut = line.TrimEnd(cutChars);
          result.Add(cut);
        }
        return result;
      }
      set 
      {
        // Setting Text afterwards fires TextChanged and so sets _modified, so _modified is reset
        // after it for the getter's shortcut that returns the original collection.
        _originalListItemCollection = value;
        System.Text.StringBuilder sb = new System.Text.StringBuilder(1024);
        // NewLine goes only between items, so "a","b" becomes "a" + NewLine + "b", and an empty
        // collection leaves the text box empty.
        bool first = true;
        foreach(ListItem l in value)
        {
          if (first)
          {
            sb.Append(l.Text);
            first = false;
          }
          else
            sb.Append(System.Environment.NewLine + l.Text);
        }
        textBoxStrings.Text = sb.ToString();
        _modified = false;
      }
    }

    /// <summary>
    /// Gets or sets the string edited as a StringCollection
    /// </summary>

    public StringCollection AsStringCollection 
    {
      get
      {   
        if (!_modified && (_originalStringCollection != null))
          return _originalStringCollection;
        
        StringCollection result = new StringCollection();
        // Same split and trim as the ListItemCollection getter: "x\r\n" gives "x" and then "".
        foreach(string line in Value.Split(new char[]{'\n'}))
          result.Add(line.TrimEnd(new char[]{'\r'}));
        return result;
      }
      set 
      {
        _originalStringCollection = value;
        System.Text.StringBuilder sb = new System.Text.StringBuilder(1024);
        bool first = true;
        foreach(string l in value)
        {
          if (first)
          {
            sb.Append(l);
            first = false;
          }
          else
            sb.Append(System.Environment.NewLine + l);
        }
        textBoxStrings.Text = sb.ToString();
        _modified = false;
      }
    }
    /// <summary>
    /// Gets or sets the value edited.
    /// </summary>
    public string Value 
    {
      get
      {
        return textBoxStrings.Text;
      }
      set 
      {
        // Nothing here resets _modified, so a changed value makes both collection getters rebuild
        // from the new text.
        textBoxStrings.Text = value;
      }
    }
  }
}
