/*
 * Locates a companion assembly in the same directory as the running assembly, loads it by path,
 * and uses reflection to call its IDERegister method with a Hashtable of registration settings.
 * The directory comes from the executing assembly's CodeBase URI, with the file scheme prefix
 * removed so the Path helpers accept it. A missing type or method raises an ApplicationException.
 * Every failure, including those, is caught and formatted into a text block with the message, the
 * stack trace and any inner exception details.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Security.Permissions;
using System.Text;

namespace BRIRENEX.WebPlanner
{
  public class BuilderRegistration
  {
		public static void IDERegister()
		{
			try
			{
				string asmLocation = Assembly.GetExecutingAssembly().CodeBase;
				
				// Remove file:/// which will be prepended to the path.
				if (asmLocation.StartsWith("file:///"))
					asmLocation = asmLocation.Replace("file:///", string.Empty);

				string execDir = System.IO.Path.GetDirectoryName(asmLocation);
				string aboutFileName = System.IO.Path.Combine(execDir, "ElementsBDSAbout.dll");
                
				Assembly assem = Assembly.LoadFrom(aboutFileName);
				if (assem != null)
				{
					Type type	= assem.GetType("BRIRENEX.ElementsBDSAbout.BuilderRegistration");

					if (type != null)
					{
						MethodInfo m = type.GetMethod("IDERegister");
						if (m != null)
						{
							Hashtable reg = new Hashtable();
							reg.Add("LicenseState",   "Licensed");
							reg.Add("ProductName",    "WebPlanner2005");
							reg.Add("ThrowExceptions", false);
							// The Type object is passed as the invocation target. That works only
							// while IDERegister is static, because the target is ignored for
							// static methods and a Type is not an instance of that class.
							m.Invoke(type, new object[1] { reg });
						}
						else
						{
							throw new ApplicationException("Could not locate method BuilderRegistration.IDERegister");
						}
					}
					else
					{
						throw new ApplicationException("Could not locate static method BuilderRegistration");
					}
				}
				else
				{
					throw new ApplicationException("Could not load assembly " + aboutFileName);
				}

			}
			catch (Exception e)
			{
				// The message is laid out as header, message, stack trace, then the inner
				// exception's message and stack trace when one exists, each separated by blank
				// lines.
				StringBuilder msg = new StringBuilder(2048);
				msg.AppendFormat("Exception occurred while registering {0}", "WebPlanner2005");
				msg.AppendFormat("{0}{1}{0}", Environment.NewLine, e.Message);

				msg.AppendFormat("{0}Stack trace:{0}", Environment.NewLine);
				msg.AppendFormat("{0}{1}{0}", Environment.NewLine, e.StackTrace);

				if (e.InnerException != null)
				{
					msg.AppendFormat("{0}Inner exception:{0}", Environment.NewLine);
					msg.AppendFormat("{0}{1}{0}", Environment.NewLine, e.InnerException.Message);

					msg.AppendFormat("{0}Stack trace:{0}", Environment.NewLine);
					msg.AppendFormat("{0}{1}{0}", Environment.NewLine, e.InnerException.StackTrace);
				}
			}
		}
	}
}
