/*
 * A property-grid editor that shows the about form as a modal dialog and then hands back a text
 * made of the product name and this assembly's version. Whatever value was being edited is
 * replaced by that text.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using Microsoft.Win32; 

namespace BRIRENEX.WebPlanner.Design
{
  public class VersionEditor : UITypeEditor
  {
    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
    {
      // The modal style, which gives the grid its ellipsis button, is offered only when a
      // component instance is being edited.
      if (context != null && context.Instance != null)
      {
        return UITypeEditorEditStyle.Modal;
      }

      return base.GetEditStyle(context);
    }

    public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
    {
      if (context != null && context.Instance != null && provider != null)
      {
        IWindowsFormsEditorService edSvc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
        // Without the editor service no dialog is shown, but the version text is still returned
        // below.
        if (edSvc != null)
        {
          frmAbout f = new frmAbout();

          edSvc.ShowDialog(f);
        }
      }

      return String.Format("{0} {1}", "WebPlanner2005",
        typeof(VersionEditor).Assembly.GetName().Version);
    }
  }//*** end class ***
}//*** end namespace ***
