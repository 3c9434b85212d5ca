	using System;
	using System.Configuration.Install;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;
	using System.Diagnostics;

    [RunInstaller(true)]  //trigger the InstallUtil's Install and Uninstall methods
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public class Installer : System.Configuration.Install.Installer
	{
        string[] Sources = new string[]
                                   {
                                       "BelnoRenAppServer",
                                       "BelnoRenPortal",
                                       "BelnoRenInternalPortal",
                                       "BelnoRenFileServer",
                                       "BelnoRenWebDAV",
                                   };
		private readonly List<EventLogInstaller> _installBelnoRenBelnoRen;

		//constructor
		public Installer()
		{
			_installBelnoRenBelnoRen = new List<EventLogInstaller>();


		    foreach (string source in Sources)
		    {
		        EventLogInstaller eventLogInstaller = new EventLogInstaller();
		        eventLogInstaller.Log = "BelnoRen";
		        eventLogInstaller.Source = source;
		        eventLogInstaller.CategoryCount = 4;
		        eventLogInstaller.UninstallAction = UninstallAction.Remove;
		        Installers.Add(eventLogInstaller);
				_installBelnoRenBelnoRen.Add(eventLogInstaller);
		    }

		}

		public override void Install(IDictionary state)
		{
            foreach (EventLogInstaller eventLogInstaller in _installBelnoRenBelnoRen)
            {

				eventLogInstaller.CategoryResourceFile =
					eventLogInstaller.MessageResourceFile = 
                    System.IO.Path.GetFullPath(Context.Parameters["assemblypath"].Trim('"'));
            }

            // It seems to me hat recreating the log every time makes sense since 
            // installing a .msi installer that doesn't change the file version won't update this installer's messages
            // But more importantly defrag/clean up on install/uninstall is nice.  (Esp for re-install cases.)
            try
            {
                EventLog.Delete("BelnoRen", ".");
            }
            catch
            {
                // If the log is already deleted, or something else goes wrong... 
            }

            base.Install(state);

            foreach (string source in Sources)
            {
                using (EventLog log = new EventLog("BelnoRen", ".", source))
                {
                    log.MaximumKilobytes = 10240; // 10 megabytes
                    log.ModifyOverflowPolicy(OverflowAction.OverwriteAsNeeded, 30);
                }
            }
		}
	}
