/*
 * Loads update assemblies while the program runs. init first applies every *.update.dll already in
 * the update folder, or creates the folder if it is missing, then watches the folder and starts a
 * thread running updateLoop. A create or change event runs onChange, which pauses events, resets
 * running, stores the file path in module and sets updating. updateLoop then wakes, applies that
 * file with runUpdate under moduleLock, re-enables events and sets running again. runUpdate
 * registers each class the assembly marks as logic, mapping, process or integration when the class
 * is new or carries a higher Revision version. running is public and is unset only while an update
 * is pending or in progress.
 */
using System;
using System.Web;

using System.Reflection;
using System.IO;
using System.Linq;

using System.Threading;
using System.Security.Permissions;

namespace LorraTia.Results.Framework
{
  public static class Maintenance {

    private static FileSystemWatcher watcher;
    /// <summary>
    /// Manual-reset signal that onChange raises once module holds a path to apply; it starts unset,
    /// and updateLoop resets it after each update.
    /// </summary>
    public static EventWaitHandle updating;
    /// <summary>
    /// Manual-reset signal that is set whenever no update is pending; it starts set, onChange
    /// resets it, and updateLoop sets it again when the update ends, whether or not the update
    /// failed.
    /// </summary>
    public static EventWaitHandle running;

    private static string module;
    private static readonly object moduleLock = new object();
    private static string updateDirectory;
    private static string updateLog;

    [PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public static void init(string path) {
      

      // Files already in the folder are applied here, before the watcher or update thread exist,
      // so an exception from runUpdate escapes init.
      updateDirectory = path + "\\update";
      updateLog = updateDirectory + "\\updatelog.log";
      
      if(Directory.Exists(updateDirectory)) {
        foreach(var file in Directory.GetFiles(updateDirectory, "*.update.dll")) {
          runUpdate(file);
        }
      } else {
        try {
          Directory.CreateDirectory(updateDirectory);
        } catch(UnauthorizedAccessException uax) {
          throw new ApiException(uax, 
            string.Format("The folder {0} is not accessible to the API. Please ensure that the IIS user has permission to access the folder.", updateDirectory),
            string.Format("Invalid permissions on {0}.", updateDirectory), ApiError.UNKNOWN);
        }
      }
      // Holds the path of the file to apply next. It is read and written under moduleLock.
      module = "";
      // The handles are created after the startup files are applied and before the watcher starts,
      // since onChange and updateLoop both use them.
      updating = new EventWaitHandle(false, EventResetMode.ManualReset);
      running = new EventWaitHandle(true, EventResetMode.ManualReset);

      watcher = new FileSystemWatcher();
      watcher.Path = updateDirectory;
      watcher.NotifyFilter = NotifyFilters.LastWrite | NotifyFilters.FileName | NotifyFilters.CreationTime;
      watcher.Filter = "*.update.dll";
      // Created and Changed both go to onChange, and a single copy of a file can raise more than
      // one event; onChange switches events off to hold back the rest until the update finishes.
      watcher.Created += new FileSystemEventHandler(onChange);
      watcher.Changed += new FileSystemEventHandler(onChange);
      watcher.EnableRaisingEvents = true;
      new Thread(() => { updateLoop(); }).Start();
    }

    private static void runUpdate(string path) {
      // The assembly is loaded from bytes read into memory rather than from the file path.
      var update = Assembly.Load(File.ReadAllBytes(path));

      // All four passes use the same rule: a class with a null version throws, a class whose key
      // is not yet registered is loaded, and a registered key is replaced only when the incoming
      // version is greater. An exception stops the rest of the assembly, and classes loaded before
      // it stay loaded.
      var logicClasses = update.GetTypes()
                               .Where(x => x.GetCustomAttribute<Logic>() != null)
                               .ToArray();
      foreach(var logicClass in logicClasses) {
        // Logic classes are keyed by the Endpoint attribute's endpoint value.
        var version = logicClass.GetCustomAttribute<Revision>().version;
        var endpoint = logicClass.GetCustomAttribute<Endpoint>().endpoint;

        if(version == null) {
          throw new UnexpectedException(string.Format("The logic class {0} is missing a {1} attribute.", 
            logicClass.Name, typeof(Revision).Name), ApiError.UNKNOWN);
        } else if(LogicMeta.hasClass(endpoint)) {
          if(version > LogicMeta.getVersion(endpoint)) {
            LogicMeta.loadClass(logicClass);
          }
        } else {
          LogicMeta.loadClass(logicClass);
        }
      }

      var mappingClasses = update.GetTypes()
                                 .Where(x => x.GetCustomAttribute<MappingClass>() != null)
                                 .ToArray();
      foreach(var mappingClass in mappingClasses) {
        var version = mappingClass.GetCustomAttribute<Revision>().version;
        // Mapping classes are keyed by the lowercased table name, the same key
        // MappingMeta.loadORMClass uses; with 1.9 registered, an incoming 1.10 replaces it because
        // Version compares each part as a number, while another 1.9 is skipped.
        var table = mappingClass.GetCustomAttribute<MappingClass>().table.ToLower();

        if(version == null) {
          throw new UnexpectedException(string.Format("The ORM class {0} is missing a {1} attribute.",
            mappingClass.Name, typeof(Revision).Name), ApiError.UNKNOWN);
        } else if(MappingMeta.has(table)) {
          if(version > MappingMeta.getVersion(table)) {
            MappingMeta.loadORMClass(mappingClass);
          }
        } else {
          MappingMeta.loadORMClass(mappingClass);          
        }
      }

      var processClasses = update.GetTypes()
                                 .Where(x => x.GetCustomAttribute<ProcessClass>() != null)
                                 .ToArray();
      foreach(var processClass in processClasses) {
        var version = processClass.GetCustomAttribute<Revision>().version;
        // Process classes are keyed by the ProcessClass attribute's table value, which is not
        // lowercased.
        var name = processClass.GetCustomAttribute<ProcessClass>().table;


        if(version == null) {
          throw new UnexpectedException(string.Format("The process class {0} is missing a {1} attribute.",
            processClass.Name, typeof(Revision).Name), ApiError.UNKNOWN);
        } else if(ProcessMeta.hasClass(name)) {
          if(version > ProcessMeta.getVersion(name)) {
            ProcessMeta.processClass(processClass);
          }
        } else {
          ProcessMeta.processClass(processClass);
        }
      }

      var integrationClasses = update.GetTypes()
                                     .Where(x => x.GetCustomAttribute<IntegrationName>() != null)
                                     .ToArray();
      foreach(var integrationClass in integrationClasses) {
        var version = integrationClass.GetCustomAttribute<Revision>().version;
        // Integration classes are keyed by the IntegrationName attribute's name.
        var name = integrationClass.GetCustomAttribute<IntegrationName>().name;

        if(version == null) {
          throw new UnexpectedException(string.Format("The integration class {0} is missing a {1} attribute.", 
            integrationClass.Name, typeof(Revision).Name), ApiError.UNKNOWN);
        } else if(IntegrationMeta.hasIntegration(name)) {
          if(version > IntegrationMeta.getVersion(name)) {
            IntegrationMeta.loadClass(integrationClass);
          }
        } else {
          IntegrationMeta.loadClass(integrationClass);
        }
      }
    }

    private static void onChange(object source, FileSystemEventArgs e) {
      // Switching events off first stops further writes to the folder from queuing more updates
      // until updateLoop turns them back on.
      watcher.EnableRaisingEvents = false;
      running.Reset();
      Thread.Sleep(100);
      // If an update is still running, this waits here, because updateLoop holds moduleLock for
      // the whole update.
      lock(moduleLock) {
        module = e.FullPath;
      }
      updating.Set();
    }

    private static void updateLoop() {
      while(true) {
        // Blocks until onChange sets updating; the handle is manual-reset, so it stays set until
        // the finally block resets it.
        updating.WaitOne();
        try {
          lock(moduleLock) {
            // Holding moduleLock for the whole update keeps module from changing while the update
            // runs.
            runUpdate(module);
          }
        } catch(Exception ex) {
          // Failures are logged and swallowed, so the loop stays alive for the next file.
          Errors.log(ex);
        } finally {
          // These steps run after a failure too, so a failed update still turns the watcher back
          // on and releases anything waiting on running.
          watcher.EnableRaisingEvents = true;
          // Without this reset, updating would stay set and WaitOne would return at once, applying
          // the same file again on every pass.
          updating.Reset();
          running.Set();
        }
      }
    }

  }  
}
