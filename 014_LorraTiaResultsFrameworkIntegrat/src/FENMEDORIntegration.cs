/*
 * Runs a periodic sync of FENMEDOR sales and licence records from QuickBase, with one
 * configuration row serving as both settings store and cross-machine lock. OnSystemInitialized
 * prepares the dump and audit folders and the baseline row. OnLogin loads settings, authenticates
 * and starts a loop thread that calls update once per interval. update claims the lock with a
 * conditional UPDATE, starts a 10-second check-in heartbeat, loads both record sets through
 * OptimizedOrdinalStore and processes them, then saves the timestamp, releases the lock and
 * commits rows. isStable reads the lock, heartbeat and uncommitted rows to detect a sync that died
 * partway.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.IO;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using LorraTia.Results.BusinessLogic;
using LorraTia.Results.Framework.Integrations;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    /// <summary>
    /// Syncs FENMEDOR sales and licence records into the local database. It uses a database-wide lock
    /// field and a check-in heartbeat so that only one machine syncs at a time.
    /// </summary>
    [IntegrationName("FENMEDORMaster")]
    [Revision("1.0.0.0")]
    public class FENMEDORIntegration : IntegrationController, IDisposable
    {
        #region ID's

        /// <summary>
        /// Value of fk_userid for the shared row; addBaselineConfigurationRecord and
        /// getConfigRecordID query the same literal 'all_users' directly, so the two must match.
        /// </summary>
        private const string globalConfigIdentifier = "all_users";

        #endregion

        #region

        

        /// <summary>
        /// Column handles used as keys in QueryParams.values, e.g. configTable["last_updated"].
        /// </summary>
        SqlTable configTable = Schema.get("results_fenmedor_configuration");

        #endregion

        #region Class Variables
        /// <summary>
        /// Null until getGlobalConfiguration or OnGlobalConfigurationChanged assigns it. updateLoop
        /// reads the interval and enabled flag from it on every pass, and ShowNotification reads
        /// the notification mode.
        /// </summary>
        private FENMEDORGlobalConfiguration currentConfig;

        public string CurrentPrefix = "";

        /// <summary>
        /// -1 means the row key has not been looked up yet; getConfigRecordID fills it on first
        /// use.
        /// </summary>
        private int configRecordID = -1;

        /// <summary>
        /// Stays null until tryInitializeConnection authenticates, and is set back to null when
        /// authentication fails.
        /// </summary>
        private QuickBaseClient client = null;

        /// <summary>
        /// Static, so all instances share one loop thread; startUpdateLoop and AbortSync abort
        /// whatever thread is stored here.
        /// </summary>
        private static Thread updateThread;

        /// <summary>
        /// Manual-reset handle that starts signalled. update resets it once it holds the lock and
        /// sets it again in its finally block, so startUpdateLoop cannot abort a loop in the middle
        /// of a sync.
        /// </summary>
        private EventWaitHandle running;

        /// <summary>
        /// Set by startUpdateLoop and invoked in update's finally block. Its presence also decides
        /// whether an "another machine is syncing" message is shown.
        /// </summary>
        private IntegrationMeta.AsyncIntegrationCallback currentCallback;

        private static Thread _checkInThread;

        /// <summary>
        /// Read by the new loop thread to decide whether to sync before its first sleep.
        /// </summary>
        private bool updateImmediately = false;

        public static string xmlPath;

        public static string auditPath;

        /// <summary>
        /// Appends each queued audit line to the audit file. A failed write is logged and
        /// swallowed, so ProcessItem never throws and only that line is lost.
        /// </summary>
        public class AuditPipe : AsyncPipeline<string>
        {
            private string _path;

            public AuditPipe(string path)
            {
                _path = path;
            }

            protected override void ProcessItem(string item, bool finished)
            {
                try
                {
                    File.AppendAllText(_path, item);
                }
                catch (Exception e)
                {
                    Errors.log(e);
                }
            }
        }

        /// <summary>
        /// Created in OnSystemInitialized; AuditEvent dereferences it, so auditing before
        /// initialization throws.
        /// </summary>
        public static AuditPipe Pipe;

        [Subscribeable("OrphanNotificationClicked")]
        public event IntegrationMeta.IntegrationSubscriptionEvent orphanNotificationClicked;

        [Subscribeable("FailureNotificationClicked")]
        public event IntegrationMeta.IntegrationSubscriptionEvent failureNotificationClicked;

        [Subscribeable("SynchronizationStarted")]
        public event IntegrationMeta.IntegrationSubscriptionEvent synchStarted;

        [Subscribeable("SynchronizationFinished")]
        public event IntegrationMeta.IntegrationSubscriptionEvent synchFinished;

        [Subscribeable("SyncProgressUpdate")]
        public event IntegrationMeta.IntegrationSubscriptionEvent progressMade;

        private bool useDebugDatabase = false;
        #endregion

        #region Methods

        /// <summary>
        /// Public so OptimizedOrdinalStore can raise progressMade through its client's Parent.
        /// </summary>
        public void InvokeProgressMade(FENMEDORProgressMadeArgs args)
        {
            if (progressMade != null)
            {
                progressMade(args);
            }
        }

        /// <summary>
        /// The handle starts signalled so the first startUpdateLoop call does not block.
        /// </summary>
        public FENMEDORIntegration()
        {
            running = new EventWaitHandle(true, EventResetMode.ManualReset);
        }

        /// <summary>
        /// Reads the first returned row, so the configuration row must exist. The as-cast turns a
        /// non-string value, such as a database NULL, into null.
        /// </summary>
        public static string getCurrentSyncOwner()
        {
            var result = DatabaseHelper.Read("select current_sync_owner from results_fenmedor_configuration");

            if (result[0].ContainsKey("current_sync_owner"))
            {
                return result[0]["current_sync_owner"] as string;
            }

            return null;
        }

        /// <summary>
        /// The UPDATE has no WHERE clause, so every configuration row changes. Passing "" releases
        /// the lock because isStable and update treat empty or whitespace as unlocked.
        /// </summary>
        public static void setCurrentSyncOwner(string owner)
        {
            DatabaseHelper.Command("update results_fenmedor_configuration set current_sync_owner = @P0", new Dictionary<string, object>()
            {
                ["@P0"] = owner
            });
        }

        /// <summary>
        /// Each call creates a new thread and overwrites the static reference, so only the latest
        /// heartbeat can be stopped with endUpdateCheckIn.
        /// </summary>
        public static void beginUpdateCheckIn()
        {
            _checkInThread = new Thread(checkInLoop);
            _checkInThread.Start();
        }

        public static void endUpdateCheckIn()
        {
            _checkInThread.Abort();
        }

        /// <summary>
        /// Sleeps before each write, so the first check-in lands 10 seconds after the start. The
        /// abort raised by endUpdateCheckIn is caught here so the thread ends quietly.
        /// </summary>
        public static void checkInLoop()
        {
            try
            {
                while (true)
                {
                    Thread.Sleep(10000);
                    setLastCheckIn();
                }
            }
            catch (ThreadAbortException)
            {
                // success;
            }
        }

        /// <summary>
        /// Stored in UTC because isStable subtracts it from the current UTC time.
        /// </summary>
        public static void setLastCheckIn()
        {
            DatabaseHelper.Command("update results_fenmedor_configuration set last_check_in = @LCE", new Dictionary<string, object>()
            {
                ["@LCE"] = DateTime.Now.ToUniversalTime()
            });
        }

        /// <summary>
        /// Clears current sync owner and removes any changes that are marked as crashed.
        /// </summary>
        public static void recoverFromCrash()
        {
            // clear current sync owner
            setCurrentSyncOwner("");

            // remove crashed changes
            DatabaseHelper.Command("DELETE FROM results_fenmedor_productsordered       where commited = 'false' AND checksum > ''", null);
            // A crashed row is one with commited 'false' and a non-empty checksum. isStable counts
            // rows with the same filter, so after this its crash count is zero.
            DatabaseHelper.Command("DELETE FROM results_fenmedor_productsordereddetail where commited = 'false' AND checksum > ''", null);
        }

        /// <summary>
        /// Returns false in three cases: a lock whose heartbeat is over 30 seconds old, no lock but
        /// uncommitted rows left in either table, or a lock still held by this machine unless
        /// ignoreCurrentMachine is true. Example: owner "PC1" with a last check-in 45 seconds ago
        /// gives false.
        /// </summary>
        public static bool isStable(bool ignoreCurrentMachine = false)
        {
            // last update should be initialized correctly, since it is only updated after a sync has fully succeeded.

            // any machine should always make sure that the last updated time is synchronized with the network, 
            //   because as a new sync will always load the products that have been modified within X hours of the last
            //   updated time.

            // check for currently crashed changes (just in the event of a crash that didn't properly destroy changes)
            var lastCheckIn = (DateTime)DatabaseHelper.ReadScalar("select ISNULL(last_check_in, '1990-01-01') from results_fenmedor_configuration");
            // The checksum > '' condition excludes both NULL and empty checksums, because NULL
            // compared in SQL is never true.
            var crashCountOrdered = (int)DatabaseHelper.ReadScalar("select count(*) from results_fenmedor_productsordered where commited = 'false' AND checksum > ''");
            var crashCountDetail = (int)DatabaseHelper.ReadScalar("select count(*) from results_fenmedor_productsordereddetail where commited = 'false' AND checksum > ''");

            var crashedChanges = crashCountDetail + crashCountOrdered;


            var currentSync = getCurrentSyncOwner();
            // Whitespace counts as unlocked, matching the "" that setCurrentSyncOwner writes on
            // release.
            var isLocked = !String.IsNullOrWhiteSpace(currentSync);

            if (isLocked)
            {
                // make sure that the machine locking the update system is checking in
                if (DateTime.Now.ToUniversalTime() - lastCheckIn > new TimeSpan(0, 0, 30)) // if a machine hasn't checked in for 30 seconds, (3 missing check-ins in a row)
                {
                    return false;
                }
            }

            // check to see if there are crashed changes
            if (string.IsNullOrWhiteSpace(currentSync) && crashedChanges > 0)
            {
                // Uncommitted rows with no lock holder mean an earlier sync ended without reaching
                // commitChanges.
                return false;
            }

            // check to see if a crash has been detected for this machine
            if (currentSync == Environment.MachineName && !ignoreCurrentMachine)
            {
                // update calls this before claiming the lock, so finding this machine's own name
                // means an earlier run here never released it.
                return false;
            }

            return true;
        }

        /// <summary>
        /// Marks every row in both tables as committed, with no filter; update calls it last, after
        /// the lock is released.
        /// </summary>
        public static void commitChanges()
        {
            DatabaseHelper.Command("update results_fenmedor_productsordered       set commited = 'true'");
            DatabaseHelper.Command("update results_fenmedor_productsordereddetail set commited = 'true'");
        }

        /// <summary>
        /// Timestamps use a 12-hour clock with an AM/PM marker, and each line ends with CRLF so
        /// entries stack in the audit file.
        /// </summary>
        public static void AuditEvent(string message)
        {
            Pipe.Add(string.Format("{0} : {1}\r\n", DateTime.Now.ToString("yyyy-MM-dd hh:mm tt"), message));
        }

        /// <summary>
        /// Exceptions from Abort are swallowed. The thread is aborted even if it is in the middle
        /// of update.
        /// </summary>
        public static void AbortSync()
        {
            if (updateThread != null)
            {
                try
                {
                    updateThread.Abort();
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Waits for any running sync to set the handle before aborting the old loop, so an abort
        /// only lands while the loop is sleeping.
        /// </summary>
        public void startUpdateLoop(bool immediate, IntegrationMeta.AsyncIntegrationCallback callback = null)
        {
            // Waits for a running sync to finish before aborting the old loop.
            running.WaitOne();

            // Stored before the new thread starts; update reads it when deciding on messages and
            // in its finally block.
            currentCallback = callback;
            if (updateThread != null)
            {
                try
                {
                    updateThread.Abort();
                }
                catch
                {

                }
            }
            updateImmediately = immediate;
            updateThread = new Thread(updateLoop);
            // A background thread, so the loop does not keep the process alive at exit.
            updateThread.IsBackground = true;
            updateThread.Start();
        }

        /// <summary>
        /// Runs one optional immediate sync, then repeatedly sleeps the interval and syncs if
        /// enabled. The empty catch does not stop an abort, because the runtime re-raises
        /// ThreadAbortException at the end of the catch and the loop thread ends.
        /// </summary>
        public void updateLoop()
        {
            if (updateImmediately)
            {
                update();
            }

            while (true)
            {
                try
                {
                    // The interval is in minutes: the default 240 gives Sleep(14,400,000)
                    // milliseconds, or four hours.
                    Thread.Sleep(60000 * currentConfig.refreshInterval);
                    // While disabled the loop keeps running but skips syncs, which is what a
                    // disable leaves behind in OnGlobalConfigurationChanged.
                    if (currentConfig.enabled)
                    {
                        update();
                    }
                }
                catch (ThreadAbortException)
                {

                }
            }
        }

        /// <summary>
        /// Syncs once if no other machine holds the lock and no crash is detected. Every path,
        /// including the early returns, passes through the finally block, which fires the callback
        /// and synchFinished and sets running again.
        /// </summary>
        public void update()
        {
            try
            {
                var owner = getCurrentSyncOwner();
                bool stable = isStable();
                // An unstable state produces the crash prompt. A healthy lock held by another
                // machine only gets a message when a manual request is waiting.
                if (!string.IsNullOrWhiteSpace(owner) || !stable)
                {
                    if (!stable)
                    {
                        var failureResponse = new Action(() => {
                            if (failureNotificationClicked != null)
                            {
                                failureNotificationClicked(null);
                            }
                        });

                        ShowNotification("Cannot Sync", "The system appears to have crashed mid-sync. Would you like to revert the most recent sync and try again?", clickResponse: failureResponse);
                    }
                    else if (currentCallback != null)
                    {
                        ShowNotification("Cannot Sync", $"The computer {owner} is currently performing a sync.", onlyOk:true);
                    }
                    return;
                }

                // This conditional UPDATE is the atomic claim: it writes this machine's name only
                // where the owner is NULL or empty. If two machines race, only the first write
                // matches, and re-reading the owner shows who won.
                DatabaseHelper.Command("update results_fenmedor_configuration set current_sync_owner = @P0 where ISNULL(current_sync_owner, '') = ''", new Dictionary<string, object>()
                {
                    ["@P0"] = Environment.MachineName
                });
                owner = getCurrentSyncOwner();
                if (owner != Environment.MachineName)
                {
                    if (currentCallback != null)
                    {
                        ShowNotification("Cannot Sync", $"The computer {owner} is currently performing a sync.", onlyOk:true);
                    }
                    return;
                }

                // The heartbeat starts before the handle resets, so other machines see a live lock
                // for the whole run.
                beginUpdateCheckIn();
                running.Reset();

                // operation has begun
                if (synchStarted != null)
                {
                    synchStarted(null);
                }

                AuditEvent($"sync started on {Environment.MachineName}");

                if (progressMade != null)
                {
                    progressMade(new FENMEDORProgressMadeArgs
                    {
                        IsSteppedProgress = false,
                        Message = "Retrieving data from FENMEDOR Master."
                    });
                }
                
                AuditEvent("begin loading FENMEDOR products");
                CurrentPrefix = "Loading FENMEDOR Products : ";
                // Blocks until every response is parsed. Only sales changed since the stored
                // last_updated are requested.
                var productRecords = OptimizedOrdinalStore.LoadFromQuickBase(xmlPath, client, QuickBaseTable.Sales, getLastUpdate());
                AuditEvent("end loading FENMEDOR products");

                // capture a timestamp that is safe -- by subtracting 10 seconds, we overlap the sync time in case data
                // gets entered into quickbase during the loading process.
                var safeTimestamp = DateTime.Now - new TimeSpan(0, 0, 10);

                // only continue if we received records to work with
                if (productRecords.List.Count != 0)
                {
                    AuditEvent("begin loading FENMEDOR licenses");
                    CurrentPrefix = "Loading FENMEDOR Licenses : ";
                    var licenseRecords = OptimizedOrdinalStore.LoadFromQuickBase(xmlPath, client, QuickBaseTable.Orders, getLastUpdate() - new TimeSpan(365, 0, 0, 0)); // NOTE : this is hacky. But because of how FENMEDOR works with updating records, we have to get everything newer than X days to ensure updated records are downloaded.
                    AuditEvent("end loading FENMEDOR licenses");

                    if (licenseRecords.List.Count == 0)
                    {
                        // With no licences, processing is skipped, but the code below still saves
                        // the timestamp and commits.
                        AuditEvent("There was not enough data to continue the sync.");
                    } else
                    {
                        // data processing has begun
                        AuditEvent("beginning data processing");
                        FenmedorDataProcessor processor = new FenmedorDataProcessor(productRecords, licenseRecords);
                        // Returns the number of records that could not be matched to a contact and
                        // reports progress through the progressMade delegate.
                        var invalidRecords = processor.ProcessData(progressMade);
                        AuditEvent($"{invalidRecords} unmatched records found");

                        // kickoff notification if we found records that didn't have sufficient data to match to a contact

                        if (currentConfig.notifyOfOrphans && invalidRecords > 0)
                        {
                            var title = "FENMEDOR Master Sync";
                            // The plural suffix follows the count: 1 gives "record" and 3 gives
                            // "records".
                            var plainMessage = $"The last sync with FENMEDOR master today at {safeTimestamp.ToString("hh:mm tt")} imported {invalidRecords} record{(invalidRecords > 1 ? "s" : "")} that could not be matched to a contact record.";
                            var clickResponse = new Action(() => {
                                if (orphanNotificationClicked != null)
                                {
                                    orphanNotificationClicked(null);
                                }
                            });

                            // The balloon uses the plain text, while the message box asks the
                            // extra question and runs clickResponse on Yes.
                            ShowNotification(title, plainMessage, $"{plainMessage} Would you like to correct these errors?", clickResponse);
                        }
                    }
                }

                // Order matters: the timestamp is saved only after success, and it is saved before
                // the lock clears. On an exception the catch below stops the heartbeat and clears
                // the lock, and the uncommitted rows remain for isStable to report.
                setLastUpdate(safeTimestamp);
                endUpdateCheckIn();
                setCurrentSyncOwner("");
                // Until this runs, isStable counts the rows written in this run as crashed.
                commitChanges(); // commit products
            }
            catch (Exception e)
            {
                Errors.log(e);

                // Only a failure after the heartbeat started has a live heartbeat. A failure
                // before the claim therefore leaves another machine's lock untouched.
                if (_checkInThread != null && _checkInThread.IsAlive)
                {
                    endUpdateCheckIn();
                    setCurrentSyncOwner("");
                }

                AuditEvent("Sync failed, see error.log");

                var title = "FENMEDOR Master Sync";
                var plainMessage = "An error occured during the sync. Please ensure that you are connected to the internet and your username and password are correct.";
                var clickResponse = new Action(() => {
                    if (failureNotificationClicked != null)
                    {
                        failureNotificationClicked(null);
                    }
                });

                // The click or Yes answer raises failureNotificationClicked so subscribers can
                // open settings.
                ShowNotification(title, plainMessage, $"{plainMessage} Would you like to open settings?", clickResponse);

                return;
            }
            finally
            {
                AuditEvent($"sync finished");
                // operation has finished
                if (currentCallback != null)
                {
                    currentCallback(null);
                }

                if (synchFinished != null)
                {
                    synchFinished(null);
                }

                running.Set();
            }
        }

        /// <summary>
        /// Marshals the notification onto the NotificationWindow form's UI thread with BeginInvoke;
        /// nothing is shown if NotificationWindow is not a Form. In tray mode any of four click
        /// events runs clickResponse. In message-box mode only a Yes answer runs it, and onlyOk
        /// offers just OK, so clickResponse never runs.
        /// </summary>
        private void ShowNotification(string title, string message, string dialogMessage = null, Action clickResponse = null, bool onlyOk = false)
        {
            EventHandler handlerCallback = (s, e) => {
                if (clickResponse != null)
                {
                    clickResponse();
                }
            };

            MouseEventHandler mouseCallback = (s, e) => {
                if (clickResponse != null)
                {
                    clickResponse();
                }
            };
            (this.NotificationWindow as Form)?.BeginInvoke(new Action(() => {
                // currentConfig is read when the UI thread runs the action, not when the
                // notification was requested.
                if (currentConfig.useWindowsNotifications)
                {
                    var ni = new NotifyIcon
                    {
                        Visible = true,
                        Icon = System.Drawing.SystemIcons.Information,
                        BalloonTipTitle = title,
                        BalloonTipText = message
                    };

                    ni.BalloonTipClicked += handlerCallback;

                    
                    ni.MouseClick += mouseCallback;

                    ni.Click += handlerCallback;
                    ni.MouseUp += mouseCallback;

                    ni.ShowBalloonTip(5);
                } else
                {
                    if (MessageBox.Show(this.NotificationWindow as Form, dialogMessage ?? message, title, onlyOk ? MessageBoxButtons.OK : MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
                    {
                        if (clickResponse != null)
                        {
                            clickResponse();
                        }
                    }
                }
            }));
        }

        [EventName("debug_mode")]
        public void SwitchToDebugMode(IntegrationEventArgs args)
        {
            // Takes effect at the next tryInitializeConnection, which then points the new client
            // at the demo server.
            useDebugDatabase = true;
        }

        [EventName("login")]
        public void OnLogin(IntegrationEventArgs args)
        {
            // getGlobalConfiguration also assigns currentConfig itself; the assignment here just
            // repeats it.
            currentConfig = (FENMEDORGlobalConfiguration)this.getGlobalConfiguration();

            // The result is ignored; client stays null if the credentials are blank or
            // authentication fails.
            tryInitializeConnection();

            // When unstable, no loop is started this session; the crash prompt runs on a
            // background thread after 30 seconds.
            if (!isStable())
            {
                // notify user that there was a crash
                var waitThread = new Thread(() => {
                    Thread.Sleep(30 * 1000);

                    var failureResponse = new Action(() => {
                        if (failureNotificationClicked != null)
                        {
                            failureNotificationClicked(null);
                        }
                    });

                    ShowNotification("Cannot Sync", "The system appears to have crashed mid-sync. Would you like to revert the most recent sync and try again?", clickResponse: failureResponse);
                });
                waitThread.IsBackground = true;
                waitThread.Start();

                return;
            }

            // With refreshOnLogin the first sync runs immediately, otherwise after one interval; a
            // disabled integration starts no loop.
            if (currentConfig.refreshOnLogin && currentConfig.enabled)
            {
                startUpdateLoop(true);
            }
            else if (currentConfig.enabled)
            {
                startUpdateLoop(false);
            }
        }

        public override void OnSystemInitialized(SystemInitializedEventArgs args)
        {
            xmlPath = System.IO.Path.Combine(IntegrationMeta.Path, "xml_dump");
            auditPath = System.IO.Path.Combine(IntegrationMeta.Path, "audit", "FENMEDOR.txt");

            if (!Directory.Exists(xmlPath))
            {
                Directory.CreateDirectory(xmlPath);
            }

            if (!Directory.Exists(System.IO.Path.Combine(IntegrationMeta.Path, "audit")))
            {
                Directory.CreateDirectory(System.IO.Path.Combine(IntegrationMeta.Path, "audit"));
            }

            if (!File.Exists(auditPath))
            {
                // CreateText returns an open writer; disposing it releases the file so AuditPipe
                // can append.
                File.CreateText(auditPath).Dispose();
            }

            Pipe = new AuditPipe(auditPath);
            Pipe.Start();

            // Ensures the shared row exists before anything calls getConfigRecordID.
            addBaselineConfigurationRecord();
        }

        /// <summary>
        /// Returns true only when both credentials are non-blank and Authenticate does not throw.
        /// The client is built with the registered FENMEDORMaster instance.
        /// </summary>
        private bool tryInitializeConnection()
        {
            if (!String.IsNullOrWhiteSpace(currentConfig.username) && !String.IsNullOrWhiteSpace(currentConfig.password))
            {
                client = new QuickBaseClient((FENMEDORIntegration)IntegrationMeta.getIntegrationInstance("FENMEDORMaster"));

                if (useDebugDatabase)
                {
                    client.SwitchToDemoServer();
                }

                try
                {
                    client.Authenticate(currentConfig.username, currentConfig.password);
                    return true;
                }
                catch (Exception)
                {
                    // The failed client is discarded so later checks see no connection.
                    client = null;
                }
            }

            return false;
        }

        [AsyncEventName("updaterecords")]
        public void updateRecordNow(IntegrationEventArgs args, IntegrationMeta.AsyncIntegrationCallback callback)
        {
            // When this throws, the callback is never stored, so it never runs.
            if (client.IsAuthenticated())
            {
                startUpdateLoop(true, callback);
            }
            else
            {
                throw new InvalidOperationException("Could not perform an update. System is not authenticated with the server.");
            }
        }

        /// <summary>
        /// Writes the new timestamp to the shared row and mirrors it into currentConfig. Because
        /// update calls this inside its try block, a ValidationException here makes the sync count
        /// as failed.
        /// </summary>
        public void setLastUpdate(DateTime lastUpdate)
        {
            var id = getConfigRecordID();

            // prepare update query
            var r = new QueryParams()
            {
                verb = QueryCommand.UPDATE,
                key = id,
                table = configTable,
                values = new Dictionary<SqlColumn, object>()
                {
                    [configTable["last_updated"]] = lastUpdate
                }
            };

            // run update query
            var global = new FENMEDORConfigurationRecord(r);
            global.readFromDatabase();
            global.readFromRequest();
            global.validate();
            global.persist();

            currentConfig.lastUpdate = lastUpdate;
        }

        /// <summary>
        /// Reads the shared row rather than currentConfig, so a sync finished by another machine
        /// moves this machine's window too.
        /// </summary>
        public DateTime getLastUpdate()
        {
            return (DateTime)DatabaseHelper.ReadScalar("select last_updated from results_fenmedor_configuration");
        }

        /// <summary>
        /// Persists the new settings, encrypting the password with r4w_crypt, then swaps in the new
        /// configuration and reconnects.
        /// </summary>
        public override void OnGlobalConfigurationChanged(IntegrationGlobalConfigurationSettings args)
        {
            var config = (FENMEDORGlobalConfiguration)args;

            var r = new QueryParams()
            {
                verb = QueryCommand.UPDATE,
                key = getConfigRecordID(),
                table = configTable,
                values = new Dictionary<SqlColumn, object>()
                {
                    [configTable["refresh_on_login"]] = config.refreshOnLogin,
                    [configTable["refresh_interval"]] = config.refreshInterval,
                    [configTable["fenmedor_master_username"]] = config.username,
                    [configTable["integration_enabled"]] = config.enabled,
                    [configTable["fenmedor_master_password"]] = ResultsDesktopAuthProvider.r4w_crypt(config.password),
                    [configTable["orphan_notifications"]] = config.notifyOfOrphans,
                    [configTable["last_updated"]] = config.lastUpdate,
                    [configTable["os_notifications"]] = config.useWindowsNotifications
                }
            };

            var global = new FENMEDORConfigurationRecord(r);
            global.readFromDatabase();
            global.readFromRequest();
            // An interval below 1 throws here, before persist and before currentConfig changes.
            global.validate();

            global.persist();

            // Every branch replaces the settings and reconnects; the loop restarts unless the
            // integration ends up disabled. Disabling leaves a running loop in place, but the
            // loop skips syncs while disabled.
            if (!currentConfig.enabled && config.enabled)
            {
                currentConfig = config;
                tryInitializeConnection();
                // startUpdateLoop waits for a sync that is in progress before replacing the loop.
                startUpdateLoop(false);
            }
            else if (currentConfig.enabled && config.enabled)
            {
                // changed parameters but remained enabled
                currentConfig = config;
                tryInitializeConnection();
                startUpdateLoop(false);
            }
            else
            {
                currentConfig = config;
                tryInitializeConnection();
            }
        }

        /// <summary>
        /// Loads the shared row into a new FENMEDORGlobalConfiguration and also stores it in
        /// currentConfig. The bool? and int? casts throw on NULL, which is why
        /// addBaselineConfigurationRecord fills a NULL os_notifications first.
        /// </summary>
        public override IntegrationGlobalConfigurationSettings getGlobalConfiguration()
        {
            var record = getConfigRecordID();

            // prepare get query
            var r = new QueryParams()
            {
                verb = QueryCommand.READ,
                table = configTable,
                key = record
            };

            // run global configuration query
            var global = new FENMEDORConfigurationRecord(r);
            global.readFromDatabase();

            var toReturn = currentConfig = new FENMEDORGlobalConfiguration()
            {
                refreshInterval = (int)global.refreshInterval,
                refreshOnLogin = (bool)global.refreshOnLogin,
                username = global.username,
                password = ResultsDesktopAuthProvider.r4w_uncrypt(global.password),
                lastUpdate = (DateTime)global.lastUpdated,
                enabled = (bool)global.integrationEnabled,
                notifyOfOrphans = (bool)global.orphanNotifications,
                useWindowsNotifications = (bool)global.useWindowsNotifications
            };

            return toReturn;
        }

        /// <summary>
        /// Creates the shared row with defaults if it is missing, otherwise repairs NULLs that
        /// would break loading. last_updated starts 1095 days back, so the first sync requests
        /// three years of sales and, with the extra 365 days, four years of licences.
        /// </summary>
        public void addBaselineConfigurationRecord()
        {
            // if we're missing a record for the global user, initialize one
            if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_configuration WHERE fk_userid = 'all_users'") == 0)
            {
                // create the params with our values
                var c = new QueryParams()
                {
                    verb = QueryCommand.CREATE,
                    table = configTable,
                    values = new Dictionary<SqlColumn, object>()
                        {
                            [configTable["refresh_on_login"]] = true,
                            [configTable["refresh_interval"]] = 240,
                            [configTable["fenmedor_master_username"]] = "",
                            [configTable["fenmedor_master_password"]] = "",
                            [configTable["last_updated"]] = DateTime.Now - new TimeSpan(365 * 3, 0, 0, 0, 0),
                            [configTable["fk_userid"]] = globalConfigIdentifier,
                            [configTable["integration_enabled"]] = false,
                            [configTable["orphan_notifications"]] = true,
                            [configTable["os_notifications"]] = true,
                            [configTable["last_check_in"]] = DateTime.Now
                        }
                };

                // run new insert query
                var global = new FENMEDORConfigurationRecord(c);
                global.readFromRequest();
                global.validate();
                // persist returns the new key, which is cached so getConfigRecordID skips its
                // query.
                this.configRecordID = global.persist();

                currentConfig = (FENMEDORGlobalConfiguration)getGlobalConfiguration();
            }
            else
            {
                // put any null-data protecting fixes here
                // windows notifications bit is sometimes set to null, so just set to true
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_configuration WHERE os_notifications IS NULL") > 0)
                {
                    // No WHERE clause, so every row gets os_notifications set to true.
                    DatabaseHelper.Command("UPDATE results_fenmedor_configuration SET os_notifications = 'true'");
                }

                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_configuration WHERE last_check_in IS NULL") > 0)
                {
                    // A fixed old value; isStable only treats it as a stale heartbeat while a lock
                    // is held.
                    DatabaseHelper.Command("UPDATE results_fenmedor_configuration SET last_check_in = '2017-01-01'");
                }
            }
        }

        /// <summary>
        /// Queries once and caches the key; the shared row must already exist, which
        /// OnSystemInitialized ensures.
        /// </summary>
        public int getConfigRecordID()
        {
            if (configRecordID == -1)
            {
                configRecordID = (int)DatabaseHelper.ReadScalar("SELECT pk_config_identifier FROM results_fenmedor_configuration WHERE fk_userid = 'all_users'");
            }
            return configRecordID;
        }
        #endregion

        #region IDispose Methods

        private bool disposedValue = false; // To detect redundant calls

        /// <summary>
        /// Releases only the wait handle; the loop and heartbeat threads keep running.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    running.Dispose();
                }

                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
        }
        #endregion
    }
}
