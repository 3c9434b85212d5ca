using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Security.Permissions;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Provides unique string editor Modal dialog modifications
	/// </summary>
	public class StringEditor : UITypeEditor
	{
		#region Editor methods

		/// <summary>
		/// Returns ModalTypeEditor which is just a notification that it's modal.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that can be used to gain additional
		///  context information</param>
		/// <returns>A UITypeEditorEditStyle indicating the style of editor this UITypeEditor provides. </returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// The editor is modal only inside a designer context. Without one, the base style
			// applies and no dialog is offered.
			if(context != null)
				return UITypeEditorEditStyle.Modal;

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
				// Without an editor service, the value is returned unchanged.
				IWindowsFormsEditorService svc = (IWindowsFormsEditorService)serviceprovider.GetService(typeof(IWindowsFormsEditorService));

				if(svc != null)
				{
					StringEditorForm form = new StringEditorForm();
					// A null value passes through, but a non-string value throws
					// InvalidCastException.
					string val = (string)value;

					// Load the requested Value

					form.Value = val;

					// Cancel leaves value exactly as passed in.
					DialogResult result = svc.ShowDialog(form);

					// We Return the new value
					if(DialogResult.OK == result)
					{
						// Value changed - raise the appropriate notification
						context.OnComponentChanging();
						// OnComponentChanging must come before the assignment and
						// OnComponentChanged after it, so that the designer host records the
						// change and marks the document modified.
						value =  form.Value;
						context.OnComponentChanged();
					}
				}
			}
			return value;
		}
		#endregion
	} // end of  string editor

	/// <summary>
	/// StringListEditor provides a UI for the AvailableItems collection of strings
	/// from that Controller.
	/// </summary>
	public class StringListEditor : UITypeEditor
	{
		#region  Editor methods

		/// <summary>
		/// Returns ModalTypeEditor which is just a notification that it's modal.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that can be used to gain additional
		///  context information</param>
		/// <returns>A UITypeEditorEditStyle indicating the style of editor this UITypeEditor provides. </returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// Modal only with a designer context, as in StringEditor.
			if(context != null)
				return UITypeEditorEditStyle.Modal;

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

				if(svc != null)
				{
					StringEditorForm form = new StringEditorForm();
					// Throws InvalidCastException unless value is a StringCollection or null.
					form.AsStringCollection = (System.Collections.Specialized.StringCollection)value;

					DialogResult result = svc.ShowDialog(form);

					// We Return the new value
					if(DialogResult.OK == result)
					{
						// Value changed - raise the appropriate notification
						context.OnComponentChanging();

						// The form's collection becomes the new property value.
						value = form.AsStringCollection;

						context.OnComponentChanged();
					}
				}
			}
			return value;
		}

		#endregion
	} // End of class StringListEditor

	/// <summary>
	/// ListItemEditor provides a UI for editing a collection of list items.
	/// </summary>
	public class ListItemEditor : UITypeEditor
	{
		#region  Editor methods

		/// <summary>
		/// Returns ModalTypeEditor which is just a notification that it's modal.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that can be used to gain additional
		///  context information</param>
		/// <returns>A UITypeEditorEditStyle indicating the style of editor this UITypeEditor provides. </returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// Modal only with a designer context, as in StringEditor.
			if(context != null)
				return UITypeEditorEditStyle.Modal;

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
				IWindowsFormsEditorService svc = (IWindowsFormsEditorService)
					serviceprovider.GetService(typeof(IWindowsFormsEditorService));

				if(svc != null)
				{
					StringEditorForm form = new StringEditorForm();

					// List holds the caller's collection, which is updated in place below rather
					// than replaced.
					ListItemCollection List = (ListItemCollection)value;
					form.AsListItemCollection = List;


					DialogResult result = svc.ShowDialog(form);

					// We Return the new value
					if(DialogResult.OK == result)
					{
						// Value changed - raise the appropriate notification
						context.OnComponentChanging();

						ListItemCollection lst = form.AsListItemCollection;
						// Clearing first keeps items from being added twice. The property keeps
						// its collection instance, and only the contents change. An unedited list
						// comes back as that same instance and is left as it is.
						if (lst != List)
						{
							List.Clear();
							foreach(ListItem li in lst)
								List.Add(li);
						}

						context.OnComponentChanged();
					}
				}
			}
			return value;
		}
		#endregion

	} // End of class ListItemEditor
} // End of namespace
