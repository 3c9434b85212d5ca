/*
 * Loads an assembly from a file by reading the whole file into memory and loading it from the byte
 * array, appending ".dll" to names that lack it.
 */
namespace BRIRENEX.WebPlanner
{
	using System;
  using System.IO;
  using System.Reflection;

	/// <summary>
	/// Summary description for AssemblyUtil.
	/// </summary>
	internal class AssemblyUtil
	{
		private AssemblyUtil()
		{
		}

    public static Assembly LoadAssembly(string assemblyFileName) 
    {
      string fileName = assemblyFileName;
      // The check ignores case, so "Planner" becomes "Planner.dll" while "Planner.DLL" stays as
      // given.
      if(!fileName.ToLower().EndsWith(".dll")) 
      {
				fileName+=".dll";
      }
      FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
      try 
      {
	      BinaryReader br = new BinaryReader(fs);
					try 
					{
		      AssemblyName an = AssemblyName.GetAssemblyName(fileName);
						return Assembly.Load(br.ReadBytes(Convert.ToInt32(fs.Length)));
          }
	        finally 
					{
	  	      br.Close();
        	}
        }
      finally
      {
  	    fs.Close();
      }
    }
	}
}
