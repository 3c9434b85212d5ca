using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Security.Permissions;
using System.Web.UI.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Provides a custom UI, which modifies the default behavior for the user,
	/// from creating images in the UI designer.
	/// </summary>
	public class ImageUrlEditor : System.Drawing.Design.UITypeEditor
	{
        #region Methods

		/// <summary>
		/// Shared by all instances of this editor, it remembers the folder of the last chosen image
		/// for the next dialog. Empty means none has been chosen yet.
		/// </summary>
		private static string 	StartingDir = String.Empty;

		/// <summary>
		/// Returns ModalTypeEditor which is just a notification that it's modal.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that can be used to gain additional
		///  context information</param>
		/// <returns>A UITypeEditorEditStyle indicating the style of editor this UITypeEditor provides. </returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if(context != null)
			{
				return  UITypeEditorEditStyle.Modal;
			}
			return base.GetEditStyle (context);
		}

		/// <summary>
		/// Invokes modal dialog object's - forest'
		/// </summary>
		/// <param name="context">Describing the context.</param>
		/// <param name="serviceprovider">      Service provider for the users choice.</param>
		/// <param name="value">        The value.</param>
		/// <returns>The value modified by the user on the dialog interface.</returns>
		public override object EditValue (System.ComponentModel.ITypeDescriptorContext context,
			IServiceProvider serviceprovider, object value)
		{
			// Return the corresponding value entered through the modal interface
			if(context != null
				&& serviceprovider != null)
			{
                IWindowsFormsEditorService svc = (IWindowsFormsEditorService)serviceprovider.GetService(typeof(IWindowsFormsEditorService));

                if (svc != null)
                {
                    SelectImageUrlForm form = new SelectImageUrlForm();
                    string defdir;

                    //
                    //Update the file list
                    //
                    form.UpdateFileList();

                    string val = (string)value;

                    // Inject the DefaultDir if exists
                    if (StartingDir.Length == 0)
                    {
                        defdir = System.IO.Directory.GetCurrentDirectory();
                        // Strips a build output suffix, matched case-insensitively, so
                        // C:\Proj\bin\Debug becomes C:\Proj. The numbers 10 and 12 are the lengths
                        // of the two suffixes.
                        if (defdir.ToUpper().EndsWith(@"\BIN\DEBUG"))
                            defdir = defdir.Substring(0, defdir.Length - 10);
                        if (defdir.ToUpper().EndsWith(@"\BIN\RELEASE"))
                            defdir = defdir.Substring(0, defdir.Length - 12);
                    }
                    else
                        // Use the started from location
                        defdir = StartingDir;

                    form.DefaultDir = defdir;

                    // Now set the current value of the textproperty

                    form.Value = val;


                    DialogResult result = svc.ShowDialog(form);

                    if (DialogResult.OK == result)
                    {
                        // Value changed - raise the appropriate notification
                        context.OnComponentChanging();

                        val = form.Value;
                        // A bare file name gives an empty directory, so the working directory is
                        // derived again next time.
                        StartingDir = Path.GetDirectoryName(val);
                        // If the file lies in the default directory, keep just the file name
                        if (String.Equals(StartingDir, defdir, StringComparison.OrdinalIgnoreCase))
                            val = Path.GetFileName(val);
                        // With defdir C:\Proj, a chosen C:\Proj\a.gif is stored as a.gif.
                        value = val;

                        context.OnComponentChanged();

                    }

                }
            }

			return value;
		}
  
        #endregion
    }
}
