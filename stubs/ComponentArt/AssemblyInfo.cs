// Stand-in for ComponentArt.Web.UI: the one page that registers it (015 mDeleteConfirm.aspx) uses none of its
// controls. The assembly carries the version the Register directive names, and one type so that the page
// compiler's import of the ComponentArt.Web.UI namespace resolves.
[assembly: System.Reflection.AssemblyVersion("4.5.2004.119")]

namespace ComponentArt.Web.UI
{
    internal static class NamespaceMarker { }
}
