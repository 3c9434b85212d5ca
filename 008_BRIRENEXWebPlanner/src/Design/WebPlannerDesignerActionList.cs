/*
 * Smart-tag panel for WebPlanner. It lists Controller, an Appearance header, Orientation and
 * AutoSize, and exposes matching properties that the designer host reads and writes on this
 * object. AutoSize and Orientation writes are wrapped in the owning designer's
 * BeginUpdate/EndUpdate so the host records the change. Controller is written through the
 * component's property descriptor. Category and description text for the items come by reflection
 * from attributes on the WebPlanner's own properties.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Reflection;

namespace BRIRENEX.WebPlanner.Design
{
  public class WebPlannerDesignerActionList : DesignerActionList
  {
    private WebPlannerDesigner _controlDesigner = null;

    public WebPlannerDesignerActionList(IComponent component, WebPlannerDesigner WebPlannerDesigner): base(component)
    {
      // AutoShow makes the panel open automatically when the control is placed.
      this.AutoShow = true;
      this._controlDesigner = WebPlannerDesigner;
    }
    private WebPlanner WebPlanner
    {
      get { return (WebPlanner)this.Component; }
    }
    public override DesignerActionItemCollection GetSortedActionItems()
    {
      DesignerActionItemCollection actionItems = new DesignerActionItemCollection();
      actionItems.Add(new DesignerActionPropertyItem("Controller", "Controller", GetCategory(this.WebPlanner, "Controller"), GetDescription(this.WebPlanner, "Controller")));
      actionItems.Add(new DesignerActionHeaderItem("Appearance") );
      // Orientation is listed without a category or description, unlike the other property items.
      actionItems.Add(new DesignerActionPropertyItem("Orientation", "Orientation"));
      actionItems.Add(new DesignerActionPropertyItem("AutoSize", "AutoSize", GetCategory(this.WebPlanner, "AutoSize"), GetDescription(this.WebPlanner, "AutoSize")));
      return actionItems;
    }

    #region Additional Action List Items
    public bool AutoSize
    {
      get { return this.WebPlanner.AutoSize; }
      set
      {
        // The old value is captured before the write so EndUpdate can report both the old and new
        // value.
        bool state = this.WebPlanner.AutoSize;
        this._controlDesigner.BeginUpdate("AutoSize");
        this.WebPlanner.AutoSize = value;
        this._controlDesigner.EndUpdate("AutoSize", state, value);
      }
    }

    public WebPlannerOrientation Orientation
    {
      get
      {
        // Left, Right and LeftRight map to Vertical. Top, Bottom and TopBottom map to Horizontal.
        // Any other position falls back to Vertical.
        switch (this.WebPlanner.SideBar.Position)
        {
          case SideBarPosition.Left: return WebPlannerOrientation.Vertical;
          case SideBarPosition.LeftRight: return WebPlannerOrientation.Vertical;
          case SideBarPosition.Right: return WebPlannerOrientation.Vertical;
          case SideBarPosition.Top: return WebPlannerOrientation.Horizontal;
          case SideBarPosition.Bottom: return WebPlannerOrientation.Horizontal;
          case SideBarPosition.TopBottom: return WebPlannerOrientation.Horizontal;
          default: return WebPlannerOrientation.Vertical;
        }
      }
      set
      {
        this._controlDesigner.BeginUpdate("SideBar");
        // Only two positions are written, Left for Vertical and Top otherwise. For example, a
        // LeftRight sidebar set to Vertical becomes Left. The change is reported under "SideBar"
        // with null old and new values.
        if (value == WebPlannerOrientation.Vertical)
          this.WebPlanner.SideBar.Position = SideBarPosition.Left; 
        else
          this.WebPlanner.SideBar.Position = SideBarPosition.Top;
        this._controlDesigner.EndUpdate("SideBar", null, null);
      }
    }

    public IController Controller
    {
      get { return this.WebPlanner.Controller; }
      // Going through the property descriptor applies the component's own property logic and
      // change tracking instead of assigning the field directly.
      set { SetProperty("Controller", value); }
    }

    /// <summary>
    /// Simplifies setting a property's value.
    /// </summary>
    /// <param name="propertyName">Name of the property to set</param>
    /// <param name="value">Value to set it to</param>
    private void SetProperty(string propertyName, object value)
    {
      // Get property using TypeDescriptor
      System.ComponentModel.PropertyDescriptor propertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(this.WebPlanner)[propertyName];
      // Call SetValue
      propertyDescriptor.SetValue(this.WebPlanner, value);
    }

    /// <summary>
    /// Reads the first CategoryAttribute declared directly on the named public property. Inherited
    /// attributes are not searched.
    /// </summary>
    private string GetCategory(object source, string propertyName)
    {
      PropertyInfo pi = source.GetType().GetProperty(propertyName);
      CategoryAttribute ca = (CategoryAttribute)pi.GetCustomAttributes(typeof(CategoryAttribute), false)[0];
      if (ca == null) { return null; }
      return ca.Category;
    }

    /// <summary>
    /// Reads the first DescriptionAttribute declared directly on the named property, the same way
    /// GetCategory reads the category.
    /// </summary>
    private string GetDescription(object source, string propertyName)
    {
      PropertyInfo pi = source.GetType().GetProperty(propertyName);
      DescriptionAttribute da = ((DescriptionAttribute[])pi.GetCustomAttributes(typeof(DescriptionAttribute), false))[0];
      if (da == null) { return null; }
      return da.Description;
    }
    #endregion
  }
}
