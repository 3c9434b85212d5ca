/*
 * Holds rows as string arrays addressed by lower-case column ordinals, and streams QuickBase XML
 * responses into such a store. LoadFromQuickBase resets the shared static state, starts a parser
 * thread and a dump pipeline, and requests records with Callback as the chunk handler. Callback
 * buffers the chunks and, at the end of each response, queues the XML for _parseLoop and for the
 * dump. _parseLoop adds each record element to the current store and signals completion after the
 * final response, which releases LoadFromQuickBase. The first row added fixes the column layout,
 * and all loading state is static and shared by every load.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Xml;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    public class OptimizedOrdinalStore
    {
        #region Specific to Quickbase

        /// <summary>
        /// Complete responses waiting to be parsed; filled by Callback and drained by _parseLoop.
        /// </summary>
        private static ConcurrentQueue<string> _toLoad;

        /// <summary>
        /// Text of the response being assembled, cleared at each response end.
        /// </summary>
        private static string _currentXML;

        /// <summary>
        /// Writes each queued response to its folder as 0.xml, 1.xml and so on, numbered in arrival
        /// order.
        /// </summary>
        public class XmlPipeline : AsyncPipeline<string>
        {
            public int fileNo;

            public string path = "";

            public XmlPipeline(string path)
            {
                this.path = path;
            }
            protected override void ProcessItem(string item, bool finished)
            {
                File.WriteAllText(Path.Combine(path, fileNo + ".xml"), item);
                fileNo++;
            }
        }

        private static Thread _parseThread;

        private static EventWaitHandle _loadingFinished;

        private static EventWaitHandle _dataAvailable;

        /// <summary>
        /// Read under _completionMutex so the parser decides to stop only after it has drained the
        /// queue.
        /// </summary>
        private static bool _finalRequestFinished;

        /// <summary>
        /// Read without the lock, only to switch on per-record parse progress once the final
        /// response has arrived.
        /// </summary>
        private static bool _finalFinishedNonLocking;

        private static object _completionMutex = new object();

        private static QuickBaseClient _client;

        private static OptimizedOrdinalStore _currentStore;

        private static XmlPipeline _pipe;

        /// <summary>
        /// Called per received chunk. done marks the end of one response and last marks the final
        /// response. Completion is flagged after the final chunk is appended and queued, so the
        /// parser never finishes without the last response.
        /// </summary>
        private static void Callback(byte[] buffer, int length, bool done, bool last)
        {
            // send out progress made
            FENMEDORIntegration parent = _client.Parent;

            // Reported before appending, so Progress is the text buffered so far and Max is this
            // chunk's length. Integer division gives whole kilobytes: 25,999 characters shows as
            // 25Kb.
            parent.InvokeProgressMade(new FENMEDORProgressMadeArgs {
                IsSteppedProgress = true,

                Message = _client.CurrentPrefix + " (" + _currentXML.Length / 1000 + "Kb of " + length / 1000 + "Kb)",
                Progress = _currentXML.Length,
                Max = length
            });

            _currentXML += Encoding.UTF8.GetString(buffer);

            if (done)
            {
                // add to sequence
                _toLoad.Enqueue(_currentXML);
                _pipe.Add(_currentXML);

                // clear and prepare for next
                _currentXML = "";

                // alert the parser that data is available
                _dataAvailable.Set();
;            }

            // finished task opening flag and set call counter.
            if (last & done)
            {
                // Set outside the lock so a parser already inside a response starts reporting
                // progress right away.
                _finalFinishedNonLocking = true;
                // we access these two values multiple times together, so we need to
                // lock them as to avoid race conditions
                lock (_completionMutex)
                {
                    // The last response is enqueued before this flag is set, so the parser always
                    // dequeues it before it can see the flag and stop.
                    _finalRequestFinished = true;
                    _pipe.Finish();

                    // alert the parser that we're done parsing
                    _dataAvailable.Set();
                }
            }
        }

        /// <summary>
        /// Holds _completionMutex for each full drain, so Callback's final block waits until the
        /// current drain ends. After the final signal the parser drains any remaining queued
        /// responses, sets _loadingFinished and exits.
        /// </summary>
        private static void _parseLoop()
        {
            while (true)
            {
                // wait until we have data to load
                _dataAvailable.WaitOne();

                // we don't switch these flags off and on moments apart, so we need to lock the entire input block
                lock (_completionMutex)
                {
                    var currentXML = "";

                    while (_toLoad.TryDequeue(out currentXML))
                    {
                        // parse in background
                        var xml = new XmlDocument();

                        xml.LoadXml(currentXML);
                        XmlNodeList records = xml.GetElementsByTagName("record");

                        // Starts at 1 so the message reads "Parsing element 1 of N".
                        int count = 1;
                        foreach (XmlNode record in records)
                        {
                            if (_finalFinishedNonLocking)
                            {
                                FENMEDORIntegration parent = _client.Parent;

                                parent.InvokeProgressMade(new FENMEDORProgressMadeArgs {
                                    IsSteppedProgress = true,

                                    Message = "Parsing element " + count + " of " + records.Count,
                                    Progress = count,
                                    Max = records.Count
                                });
                            }

                            // Passes the record's own XML, which Add parses again on its own.
                            _currentStore.Add(record.OuterXml);

                            count++;
                        }
                    }


                    if (_finalRequestFinished)
                    {
                        // Releases the WaitOne in LoadFromQuickBase.
                        _loadingFinished.Set();
                        break;
                    }
                }
            }
        }
        #endregion


        /// <summary>
        /// Lower-cased column name mapped to its slot in each row array.
        /// </summary>
        private Dictionary<string, int> _ordinals = new Dictionary<string, int>();

        private List<OptimizedOrdinalStoreRecord> _records = new List<OptimizedOrdinalStoreRecord>();

        /// <summary>
        /// The layout is built once, from the first row added; later rows never add columns.
        /// </summary>
        private bool _storeBuilt = false;

        private int _columns;

        public OptimizedOrdinalStore()
        {
        }

        /// <summary>
        /// On a duplicate name the first occurrence keeps its ordinal while the count still
        /// advances. For columns a, b, a this gives a=0, b=1 and _columns=3, and slot 2 is never
        /// filled.
        /// </summary>
        private void buildStore(string rawXML)
        {
            var xml = new XmlDocument();
            xml.LoadXml(rawXML);
            // The document is built from one record's OuterXml, so its first child is the record
            // element.
            var node = xml.FirstChild /*record*/;

            var count = 0;

            foreach (XmlNode column in node /*record*/.ChildNodes)
            {
                var name = column.Name.ToLower();

                if (!_ordinals.ContainsKey(name))
                {
                    _ordinals.Add(name, count);
                }
                count++;
            }

            _columns = count;
            _storeBuilt = true;
        }

        /// <summary>
        /// Keys are stored lower-case, so callers must pass lower-case names; an unknown name
        /// returns -1.
        /// </summary>
        public int getOrdinal(string column)
        {
            if (!_ordinals.ContainsKey(column))
            {
                return -1;
            }
            return _ordinals[column];
        }

        public List<OptimizedOrdinalStoreRecord> List
        {
            get { return _records; }
        }

        public List<string> Columns
        {
            get
            {
                return _ordinals.Keys.ToList<string>();
            }
        }

        public OptimizedOrdinalStoreRecord this[int index]
        {
            get
            {
                return _records[index];
            }
        }

        /// <summary>
        /// Dictionary.Add throws when two keys differ only in case, e.g. "City" and "city".
        /// </summary>
        private void buildStore(Dictionary<string, object> rawRow)
        {
            var count = 0;

            foreach (var column in rawRow)
            {
                var name = column.Key.ToLower();

                _ordinals.Add(name, count);

                count++;
            }

            _columns = count;
            _storeBuilt = true;
        }

        /// <summary>
        /// Columns outside the layout are dropped and missing ones stay null. With a repeated name,
        /// the later value overwrites the earlier one in the same slot.
        /// </summary>
        public void Add(string rawXML)
        {
            if (!_storeBuilt)
            {
                buildStore(rawXML);
            }

            var newValues = new string[_columns];

            var xml = new XmlDocument();
            xml.LoadXml(rawXML);
            var node = xml.FirstChild /*record*/;

            foreach (XmlNode column in node /*record*/.ChildNodes)
            {
                var name = column.Name.ToLower();
                if (_ordinals.ContainsKey(name))
                {
                    newValues[_ordinals[name]] = column.InnerText;
                }
            }

            _records.Add(new OptimizedOrdinalStoreRecord(newValues, this));
        }

        /// <summary>
        /// A null value is stored as "", and a null key is looked up as "".
        /// </summary>
        public void Add(Dictionary<string, object> rawRow)
        {
            if (!_storeBuilt)
            {
                buildStore(rawRow);
            }

            var newValues = new string[_columns];

            foreach (var column in rawRow)
            {
                var name = column.Key?.ToLower() ?? "";
                if (_ordinals.ContainsKey(name))
                {
                    newValues[_ordinals[name]] = column.Value?.ToString() ?? "";
                }
            }

            _records.Add(new OptimizedOrdinalStoreRecord(newValues, this));
        }

        /// <summary>
        /// Replaces the shared current store and adds every record element from each file in order.
        /// </summary>
        public static OptimizedOrdinalStore LoadFromFiles(String[] files)
        {
            _currentStore = new OptimizedOrdinalStore();

            foreach (var file in files)
            {
                var xml = new XmlDocument();
                xml.LoadXml(File.ReadAllText(file));

                var fileNodes = xml.GetElementsByTagName("record");

                foreach (XmlNode record in fileNodes)
                {
                    _currentStore.Add(record.OuterXml);
                }
            }

            return _currentStore;
        }

        public static OptimizedOrdinalStore LoadFromContactsTable()
        {
            var knownColumns = new string[] {
                "contactid",
                "displayname",
                "irpcan",
                "remarks",
                "companyname",
                "phonework",
                "phonehome",
                "phonefax",
                "phonemobile",
                "addressline1",
                "addressline2",
                "city",
                "state",
                "zipcode",
                "country",
                "fullname",
                "email"
            };

            // With no rows the store stays unbuilt and empty; otherwise the first row's key order
            // sets the ordinals.
            var values = DatabaseHelper.Read("SELECT " + string.Join(", ", knownColumns) + " FROM Results_Contacts");
            _currentStore = new OptimizedOrdinalStore();

            foreach (var row in values)
            {
                _currentStore.Add(row);
            }

            return _currentStore;
        }

        /// <summary>
        /// Blocks until the client has delivered every response and the parser has added all
        /// records. The sales or orders table is chosen by table, and only records newer than
        /// earliest are requested.
        /// </summary>
        public static OptimizedOrdinalStore LoadFromQuickBase(String xmlDumpPath, QuickBaseClient client, QuickBaseTable table, DateTime earliest)
        {
            // One dump folder per minute and table, e.g. xml_dump/<time>/sales; a second load in
            // the same minute reuses the folder and numbers files from 0 again.
            var path = Path.Combine(xmlDumpPath, DateTime.Now.ToString("yyyy-MM-dd hh-mm"), table == QuickBaseTable.Sales ? "sales" : "orders");

            // try to make the folder if it doesn't exist
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            // create XML dump pipeline 
            _pipe = new XmlPipeline(path);
            _pipe.Start();

            _client = client;

            _loadingFinished = new EventWaitHandle(false, EventResetMode.ManualReset);
            // _loadingFinished is manual-reset and stays set once loading ends; _dataAvailable is
            // auto-reset so each wait consumes one signal.
            _dataAvailable = new EventWaitHandle(false, EventResetMode.AutoReset);

            _currentXML = "";
            _currentStore = new OptimizedOrdinalStore();

            _toLoad = new ConcurrentQueue<string>();

            _finalRequestFinished = false;
            _finalFinishedNonLocking = false;

            _parseThread = new Thread(_parseLoop);
            _parseThread.Start();

            if (table == QuickBaseTable.Orders)
            {
                client.RetrieveOrderRecords(earliest, Callback);
            }
            else
            {
                client.RetrieveSaleRecords(earliest, Callback);
            }

            // Waits for _parseLoop to signal that the final response has been parsed.
            _loadingFinished.WaitOne();

            return _currentStore;
        }
    }
}
