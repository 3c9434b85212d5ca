/*
 * Visual designer for the WebPlanner control. It offers three designer verbs and a smart-tag
 * action list. It replaces the Controller and DataStore entries in the property grid with string
 * properties stored as data-binding expressions. It builds design-time HTML by data-binding the
 * control first. Verb and action-list edits are wrapped in BeginUpdate/EndUpdate so the design
 * host gets changing and changed notifications. The Controller setter, and also the Controller
 * getter, resolves the binding expression to an IController through the planner and assigns it to
 * the component.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Security.Permissions;
using System.Text;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.HtmlControls;
using System.Windows.Forms;

namespace BRIRENEX.WebPlanner.Design
{
  public class WebPlannerDesigner : DataBoundControlDesigner
  {
    #region Constructor
    /// <summary>
    /// Built once in the constructor. Verbs wraps this same array in a new collection on each read.
    /// </summary>
    DesignerVerb[] designerVerbs;

    public WebPlannerDesigner()
    {
      designerVerbs = new DesignerVerb[]
          {
            new DesignerVerb("Apply default event colors", new EventHandler(OnApplyDefaultEvent)),
            new DesignerVerb("Load from Gallery...", new EventHandler(OnGalleryLoad)),
            new DesignerVerb("Save to Gallery...", new EventHandler(OnGallerySave))            
          };
    }
    #endregion

    #region DesignerActionListCollection Member
    /// <summary>
    /// Appends a WebPlannerDesignerActionList bound to this designer to the collection the base
    /// class returns, so the smart tag shows both sets of items.
    /// </summary>
    public override DesignerActionListCollection ActionLists
    {
      get
      {
        DesignerActionListCollection actionLists = base.ActionLists;
        DesignerActionList newView = new WebPlannerDesignerActionList(this.Component, this);
        actionLists.Add(newView);
        return actionLists;
      }
    }
    #endregion
    #region BeginEndUpdate
    /// <summary>
    /// The descriptor is looked up by name on the WebPlanner type. Pair each call with EndUpdate
    /// for the same name once the change is made.
    /// </summary>
    public void BeginUpdate(string Property)
    {
      PropertyDescriptor oProperty = TypeDescriptor.GetProperties(typeof(WebPlanner))[Property];
      this.RaiseComponentChanging(oProperty);
    }
    
    public void EndUpdate(string Property, object oldValue, object newValue)
    {
      PropertyDescriptor oProperty = TypeDescriptor.GetProperties(typeof(WebPlanner))[Property];
      this.RaiseComponentChanged(oProperty, oldValue, newValue);
    }
    #endregion
    #region Controller Property (Smart tag)

    /// <summary>
    /// The value lives as the expression of a "Controller" data binding, not as a property value.
    /// The getter also calls SetController, so even a read pushes the resolved controller onto the
    /// component.
    /// </summary>
    public string Controller
    {
      get
      {
        string controllerName = string.Empty;
        DataBinding db = this.DataBindings["Controller"];
        if (db != null) { controllerName = db.Expression; }
        SetController(controllerName);
        return controllerName;
      }
      set
      {
        // Null, empty, or the "(none)" choice removes the binding. Any other value updates the
        // existing binding's expression or creates a new binding.
        if (value == null || value.Length == 0 || value.Equals("(none)"))
          this.DataBindings.Remove("Controller");
        else
        {
          DataBinding db = this.DataBindings["Controller"];
          if (db == null)
            db = new DataBinding("Controller", typeof(object), value);
          else
            db.Expression = value;
          this.DataBindings.Add(db);
        }
        // Called with the raw value, including "(none)". The component's controller changes only
        // if the planner resolves that name to a controller.
        SetController(value);
      }
    }
    /// <summary>
    /// A null name is skipped. When GetController finds nothing for the name, the component keeps
    /// its current Controller, so removing the binding does not clear it.
    /// </summary>
    private void SetController(string controllerName)
    {
      if (controllerName != null)
      {
        WebPlanner p = (WebPlanner)this.Component;
        IController controller = p.GetController(controllerName);
        if (controller != null) { p.Controller = controller; }
      }
    }
    #endregion

    #region DataStore Property (Smart tag)

    /// <summary>
    /// Stored the same way as Controller, but no object is resolved or assigned to the component.
    /// </summary>
    public string DataStore
    {
      get
      {
        DataBinding db = this.DataBindings["DataStore"];
        if (db != null) { return db.Expression; }
        return string.Empty;
      }
      set
      {
        if (value == null || value.Length == 0 || value.Equals("(none)"))
          this.DataBindings.Remove("DataStore");
        else
        {
          DataBinding db = this.DataBindings["DataStore"];
          if (db == null)
            db = new DataBinding("DataStore", typeof(object), value);
          else
            db.Expression = value;
          this.DataBindings.Add(db);
        }
      }
    }
    #endregion

    #region DesignTimeHtmlRequiresLoadComplete
    [Obsolete]
    public override bool DesignTimeHtmlRequiresLoadComplete
    {
      get
      {
        // Reading Controller here also runs SetController, so this check can update the
        // component's controller as a side effect.
        return this.DataStore.Length > 0 || this.Controller.Length > 0;
      }
    }
    #endregion

    #region Verbs
    public override DesignerVerbCollection Verbs
    {
      get { return new DesignerVerbCollection(designerVerbs); }
    }
    #endregion
    #region Overrides

    public override string GetDesignTimeHtml()
    {
      WebPlanner p = (WebPlanner)this.Component;     
      string html = null;

      // The component must have at least one Position to render. When none exists, one is added
      // under a unique name taken from the collection. This changes the component itself, not a
      // copy.
      if (p.Positions.Count == 0)
      {
        Position position = new Position();
        position.Name = p.Positions.GetUniqueName();
        p.Positions.Add(position);
      }

      try
      {
        p.DataBind();
        DataBinding db = this.DataBindings["Controller"];
        // Data binding runs first. If the planner still has no controller but a binding exists,
        // the expression is resolved now so rendering sees a controller.
        if (p.Controller == null && db != null) { SetController(db.Expression); }
        html = base.GetDesignTimeHtml();
      }
      catch (System.Exception Ex)
      {
        // Any exception from binding or rendering is shown as error HTML in the designer instead
        // of propagating.
        html = GetErrorDesignTimeHtml(Ex);
      }
      return html;
    }

    protected override string GetErrorDesignTimeHtml(Exception e)
    {
      #region Build custom error message
      StringBuilder messageBuilder = new StringBuilder(1024);
      messageBuilder.Append("<font color='#FF0000' face='Arial'><b>An error occurred while rendering the WebPlanner.</b></font>");
      messageBuilder.Append("<br/><br/>");
      messageBuilder.Append("Online support for this product is available via at <a href='http://www.support.example'>http://www.support.example</a>");
      messageBuilder.Append("<br/><br/>");

      messageBuilder.Append("Exception message: <b>" + e.Message + "</b>");
      messageBuilder.Append("<br/><br/>");

      // Line breaks in the stack trace become <br/> tags so each frame shows on its own line in
      // the placeholder.
      messageBuilder.Append("Exception stack trace: <br/>" + e.StackTrace.Replace(Environment.NewLine, "<br/>"));
      #endregion

      return this.CreatePlaceHolderDesignTimeHtml(messageBuilder.ToString());
    }

    public override void Initialize(IComponent Component)
    {
      // A null component fails with one message. Any other non-WebPlanner component fails with a
      // message naming its site and type.
      if (!(Component is WebPlanner))
      {
        if (Component == null)
          throw new ArgumentException("Component must be a WebPlanner", "null");
        throw new ArgumentException(string.Format("Component must be a WebPlanner but component '{0}' is of type {1}.", Component.Site.Name, Component.GetType().ToString()));
      }
      base.Initialize(Component);
    }

    /// <summary>
    /// Controller and DataStore get the same treatment. Their existing attributes are copied, a
    /// converter attribute is appended, and the entry is replaced by a string property defined on
    /// this designer type, so the grid reads and writes the designer's properties. A failure is
    /// shown in a message box and skips any replacement not yet made.
    /// </summary>
    protected override void PreFilterProperties(IDictionary properties)
    {
      base.PreFilterProperties(properties);
      
      try
      {
        #region Controller Property
        PropertyDescriptor sp = (PropertyDescriptor)properties["Controller"];
        System.Diagnostics.Debug.Assert(sp != null, "Could not find 'Controller' property for WebPlanner.");

        System.ComponentModel.AttributeCollection attributes = sp.Attributes;
        // The array is one slot longer than the existing attributes. With 3 attributes, indices 0
        // to 2 receive the copies and the converter goes into index 3.
        Attribute[] attrs = new Attribute[attributes.Count + 1];
        attributes.CopyTo(attrs, 0);
        attrs[attributes.Count] = new TypeConverterAttribute(typeof(ControllerConverter));
        sp = TypeDescriptor.CreateProperty(this.GetType(), "Controller", typeof(string), attrs);
        properties["Controller"] = sp;
        #endregion
        #region DataSource property
        sp = (PropertyDescriptor)properties["DataStore"];
        System.Diagnostics.Debug.Assert(sp != null, "Could not find 'DataStore' property for WebPlanner.");

        attributes = sp.Attributes;
        attrs = new Attribute[attributes.Count + 1];
        attributes.CopyTo(attrs, 0);
        attrs[attributes.Count] = new TypeConverterAttribute(typeof(DataStoreConverter));
        sp = TypeDescriptor.CreateProperty(this.GetType(), "DataStore", typeof(string), attrs);
        properties["DataStore"] = sp;
        #endregion
      }
      catch (Exception catchException)
      {
        MessageBox.Show(catchException.Message);
      }
    }
    #endregion
    #region OnApplyDefaultEvent

    /// <summary>
    /// Copies the colors of the planner's DefaultEvent onto every item inside a single "Items"
    /// change notification, then refreshes the design-time HTML. Each item is cast to PlannerEvent.
    /// </summary>
    protected void OnApplyDefaultEvent(object sender, EventArgs e)
    {
      WebPlanner p = (WebPlanner)this.Component;
      PlannerEvent pe = p.DefaultEvent;
      this.BeginUpdate("Items");
      for (int i = 0; i < p.Items.Count; i++)
      {
        PlannerEvent currentEvent = (PlannerEvent)p.Items[i];
        currentEvent.SetColors(pe);
      }
      this.EndUpdate("Items", null, null);
      this.UpdateDesignTimeHtml();
    }
    #endregion
    #region OnGalleryLoad
    /// <summary>
    /// The dialog receives the component and a "WebPlanner" filter for gallery entries. The view is
    /// refreshed only when the dialog returns OK.
    /// </summary>
    protected void OnGalleryLoad(object sender, EventArgs e)
    {
      formGalleryLoad fgl = new formGalleryLoad();
      //Give it the user control
      fgl.Object = this.Component;
      //Set the type of user control (for filtering the gallery)
      fgl.ElementName = "WebPlanner";
      DialogResult dr = fgl.ShowDialog();
      if (dr == DialogResult.OK)
      {
        //A new gallery item was loaded, so refresh design-time html.
        this.UpdateDesignTimeHtml();
      }
    }
    #endregion
    #region OnGallerySave
    /// <summary>
    /// Gives the save dialog the component and the same "WebPlanner" gallery filter used for
    /// loading.
    /// </summary>
    protected void OnGallerySave(object sender, EventArgs e)
    {
      formGallerySave fgSave = new formGallerySave();
      //Give it the user control to save.
      fgSave.Object = this.Component;
      //Set the type of user control (for filtering the gallery)
      fgSave.ElementName = "WebPlanner";
      DialogResult dr = fgSave.ShowDialog();

    }
    #endregion
  }
}
