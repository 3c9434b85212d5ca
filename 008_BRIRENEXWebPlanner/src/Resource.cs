namespace BRIRENEX.WebPlanner
{
  using System;
  using System.Drawing.Design;
  using System.Security.Permissions;
  using System.Web.UI;
  using System.Web.UI.WebControls;
  using BRIRENEX.WebPlanner.Design;

  /// <summary>
  /// Defines a resource
  /// </summary>
  [
  Serializable
  ]
  public class Resource
  {
    /// <summary>
    /// Name stays null until it is set; it is not initialised to an empty string.
    /// </summary>
    private string _name;
    /// <summary>
    /// ResourceID defaults to zero. The default constructor exists so the class can be serialized
    /// and created by designers.
    /// </summary>
    private int _resourceID;

    /// <summary>
    /// Creates new Resource class instance.
    /// </summary>
    public Resource()
    {
    }
    /// <summary>
    /// Construct Resource class.
    /// </summary>
    /// <param name="resourceID">Resource's ID</param>
    /// <param name="name">Resource's name</param>
    public Resource(int resourceID, string name)
    {
      _resourceID = resourceID;
      _name = name;
    }
    /// <summary>
    /// A resource's ID.
    /// </summary>
    public int ResourceID{get{return _resourceID;}set{ _resourceID = value;}}

    /// <summary>
    /// A resource's name.
    /// </summary>
    public string Name{get{return _name;}set{ _name = value;}}
  
  }
}
