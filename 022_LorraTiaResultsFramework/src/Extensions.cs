using System;
using System.Collections.Generic;
using System.Linq;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Helpers that the framework, the logic assemblies and the desktop program share.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// The value under key, or defaultValue when the key is missing or its value is null.
        /// </summary>
        public static object get(this Dictionary<string, object> values, string key, object defaultValue = null)
        {
            object value;
            return values.TryGetValue(key, out value) && value != null ? value : defaultValue;
        }

        /// <summary>
        /// True when key holds a value that is not null or blank.
        /// </summary>
        public static bool filled(this Dictionary<string, object> values, string key)
        {
            object value = values.get(key);
            return value != null && !string.IsNullOrWhiteSpace(value.ToString());
        }

        /// <summary>
        /// The part of the array from start, length items long, or to the end without a length.
        /// </summary>
        public static T[] sub<T>(this T[] array, int start, int? length = null)
        {
            return array.Skip(start).Take(length ?? array.Length).ToArray();
        }

        /// <summary>
        /// The items of a VB collection, keyed by their one-based position.
        /// </summary>
        public static Dictionary<string, object> toObjectDictionary(this Microsoft.VisualBasic.Collection collection)
        {
            var result = new Dictionary<string, object>();
            for (int i = 1; i <= collection.Count; i++)
            {
                result.Add(i.ToString(), collection[i]);
            }
            return result;
        }

        /// <summary>
        /// A time of day as 12-hour text, such as 1:45 PM.
        /// </summary>
        public static string ToStringAMPM(this TimeSpan time)
        {
            return DateTime.Today.Add(time).ToString("h:mm tt", System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// The name of a process (event) in Results_Events.
        /// </summary>
        public static string GetResultsEventName(this int eventid)
        {
            return DatabaseHelper.ReadScalar("SELECT EventName FROM Results_Events WHERE EventID = @eid", new Dictionary<string, object> { { "eid", eventid } }) as string;
        }

        /// <summary>
        /// Starts a process: adds one activity per detail row of the event, in PrintSequence order,
        /// each starting DaysFromTrigger days from now and following up activity actid.
        /// </summary>
        public static void processAutoEvent(int eventid, int conid, string notes, int docid, int actid, string catcode, string priv, UserModel user)
        {
            string sql = "SELECT RED.ActivityType, RED.DaysFromTrigger, RED.DefaultPriority, RED.DefaultDescription, RED.DefaultAssignedTo, RED.DefaultNotes FROM Results_EventsDetail RED WHERE RED.EventID = @eid ORDER BY RED.PrintSequence";
            var fields = Schema.get("results_activities", false);
            foreach (var row in DatabaseHelper.Read(sql, new Dictionary<string, object> { { "eid", eventid } }, true))
            {
                var values = new Dictionary<SqlColumn, object>
                {
                    { fields["activitytype"], row["activitytype"] },
                    { fields["description"], row["defaultdescription"] },
                    { fields["startdatetime"], DateTime.Now.AddDays(Convert.ToInt32(row["daysfromtrigger"] ?? 0)) },
                    { fields["assignedto"], row["defaultassignedto"] },
                    { fields["notes"], row["defaultnotes"] },
                    { fields["priority"], row["defaultpriority"] },
                    { fields["eventid"], eventid },
                    { fields["documentid"], docid },
                    { fields["private"], priv },
                    { fields["followup_activityid"], actid },
                    { fields["contactid"], conid },
                };
                if (!string.IsNullOrEmpty(catcode))
                {
                    values.Add(fields["categorycode"], catcode);
                }
                ProcessMeta.get("results_activities").ProcessAdd(new QueryParams
                {
                    table = fields,
                    verb = QueryCommand.CREATE,
                    user = user,
                    values = values,
                    fromClient = false
                });
            }
        }
    }
}
