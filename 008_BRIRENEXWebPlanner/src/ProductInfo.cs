/// Planner product and company information namespace
namespace BRIRENEX.WebPlanner
{
  /// <summary>
  /// Class defines information about the product and company.
  /// </summary>
  public class ProductInfo
  {
    /// <summary>
    /// Full assembly strong name
    /// </summary>
    public const string StrongName = @", WebPlanner2005.Design, Version=2.2.0.0, Culture=neutral, PublicKeyToken=4bc5eb9a373f42a1";

    /// <summary>
    /// Product name
    /// </summary>
    public const string ProductName = "WebPlanner2005";

    /// <summary>
    /// Registry Product name
    /// </summary>
    public const string ProductRegistryName = "WebPlanner";

    /// <summary>
    /// Link to the product forum
    /// </summary>
    public const string ProductForumLink = "http://www.vendor.example/";

    /// <summary>
    /// Link to the product support forum
    /// </summary>
    public const string ForumLink = "http://www.vendor.example/";

    /// <summary>
    /// Link to the product support resources
    /// </summary>
    public const string ProductPage = "http://www.vendor.example/";

    /// <summary>
    /// The company name
    /// </summary>
    public const string CompanyName = "Example Vendor";

    /// <summary>
    /// Link to the company web site
    /// </summary>
    public const string CompanyWebSite = "http://www.vendor.example/";

    /// <summary>
    /// Link to the product sales 
    /// </summary>
    public const string SalesPage = "http://www.vendor.example/";

    /// <summary>
    /// Link to the updates page
    /// </summary>
    public const string UpdatesPage = "http://www.vendor.example/";
  }
}
