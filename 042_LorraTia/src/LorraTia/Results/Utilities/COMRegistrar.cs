/*
 * Registers or unregisters a COM server DLL in-process by loading it and calling its exported
 * DllRegisterServer or DllUnregisterServer. Each method loads the library, looks up the export,
 * calls it and frees the library in a finally block, so the module is released even when a step
 * throws.
 */
using System;
using System.Runtime.InteropServices;

namespace LorraTia.Results.Utilities
{
	public static class COMRegistrar
	{
		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate UInt32 DllRegAPI();

		[DllImport("Kernel32.dll", CallingConvention = CallingConvention.StdCall)]
		private static extern IntPtr LoadLibrary([MarshalAs(UnmanagedType.LPStr)] string strLibraryName);

		[DllImport("Kernel32.dll", CallingConvention = CallingConvention.StdCall)]
		private static extern int FreeLibrary(IntPtr hModule);

		[DllImport("Kernel32.dll", CallingConvention = CallingConvention.StdCall)]
		private static extern IntPtr GetProcAddress(IntPtr hModule, [MarshalAs(UnmanagedType.LPStr)] string lpProcName);

		/// <summary>
		/// Returns the export's raw HRESULT as a uint, where 0 means success. A failed load or a
		/// missing export throws instead. The DLL must match this process's bitness, or LoadLibrary
		/// fails.
		/// </summary>
		public static uint RegisterComponent(string filepath)
		{
			IntPtr hLibrary = IntPtr.Zero;

			try
			{
				hLibrary = LoadLibrary(filepath);
				if (hLibrary == IntPtr.Zero)
				{
					throw new Exception("the system could not load the library " + string.Format("{0}", filepath));
				}

				IntPtr hFunction = GetProcAddress(hLibrary, "DllRegisterServer");
				if (hFunction == IntPtr.Zero)
				{
					throw new Exception(string.Format(
						"the system could not locate the function DllRegisterServer within the file {0}", filepath));
				}

				// Both exports take no arguments and return a 32-bit status through stdcall, which
				// is what DllRegAPI declares.
				DllRegAPI registrar =
					Marshal.GetDelegateForFunctionPointer(hFunction, typeof(DllRegAPI))
						as DllRegAPI;

				uint result = registrar();

				return result;
			}
			finally
			{
				if (hLibrary != IntPtr.Zero)
				{
					FreeLibrary(hLibrary);
				}
			}
		}

		/// <summary>
		/// Same steps and failure rules as RegisterComponent, but it calls DllUnregisterServer.
		/// </summary>
		public static uint UnRegisterComponent(string filepath)
		{
			IntPtr hLibrary = IntPtr.Zero;

			try
			{
				hLibrary = LoadLibrary(filepath);
				if (hLibrary == IntPtr.Zero)
				{
					throw new Exception("the system could not load the library " + string.Format("{0}", filepath));
				}

				IntPtr hFunction = GetProcAddress(hLibrary, "DllUnregisterServer");
				if (hFunction == IntPtr.Zero)
				{
					throw new Exception(string.Format(
						"the system could not locate the function DllUnregisterServer within the file {0}", filepath));
				}

				DllRegAPI registrar =
					Marshal.GetDelegateForFunctionPointer(hFunction, typeof(DllRegAPI))
						as DllRegAPI;

				uint result = registrar();

				return result;
			}
			finally
			{
				if (hLibrary != IntPtr.Zero)
				{
					FreeLibrary(hLibrary);
				}
			}
		}
	}
}
