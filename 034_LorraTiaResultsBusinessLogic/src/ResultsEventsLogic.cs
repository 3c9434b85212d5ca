/*
 * Serves the events endpoint over Results_Events under the "&Process Maintenance" module.
 * activateProcess reads record ids from the request arguments and passes them with the event key
 * to Extensions.processAutoEvent. Delete first removes the event's Results_EventsDetail rows and
 * then deletes the event through the base class.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Results_Events")]
    [Endpoint("events")]
    [Revision("1.0.0.0")]
    public class ResultsEventsLogic : ResultsBaseBusinessLogic
    {
        public ResultsEventsLogic()
        {
            securityModule = "&Process Maintenance";
            // Both lookup tables refer to an event through an eventid column.
            childrenStructure = new List<Tuple<string, string>>
            {
                Tuple.Create("lookup_activitytypes","eventid"),
                Tuple.Create("lookup_contacttypes","eventid")
            };
        }

        [CustomKeyMethod("process")]
        public object activateProcess(object key, NameValueCollection args, UserModel user)
        {
            ResultsUser resultsUser = ((ResultsUser)user);
            var table = Schema.get("results_activities");
            int contactId = 0;
            int activityId = 0;
            int documentId = 0;
            string projectId = "";
            bool isPrivate = false;

            // Argument names are matched without regard to case, and unknown names are ignored.
            // Contact, activity and document values go through Int32.Parse, which throws a
            // FormatException on non-numeric text. Ids that are not supplied stay 0, and the
            // project stays empty.
            foreach (var key2 in args.AllKeys)
            {
                string value = args[key2];

                switch (key2.ToLower())
                {
                    case "contact":
                        contactId = Int32.Parse(value);
                        break;

                    case "activity":
                        activityId = Int32.Parse(value);
                        break;

                    case "document":
                        documentId = Int32.Parse(value);
                        break;

                    case "project":
                        projectId = value;
                        break;

                    case "private":
                        // Only the exact lowercase text "true" marks the event private, so "True"
                        // or "1" leave it public.
                        isPrivate = value == "true";
                        break;
                }
            }


            // The key object is unboxed to int, so it must be a boxed int. The private flag is
            // sent on as "Y" or "N".
            Extensions.processAutoEvent((int)key, contactId, "", documentId, activityId, projectId, (isPrivate ? "Y" : "N"), user);

            return new { value = true };
        }

        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify(securityModule, request))
            {
                throw new ApiException("This user cannot delete users.", null, ApiError.ACCESS_DENIED);
            }

            // The detail rows are deleted before the base delete removes the event, using the
            // request key as the @id parameter.
            DatabaseHelper.CommandScalar("DELETE FROM Results_EventsDetail WHERE EventID = @id", new Dictionary<string, object>()
            {
                { "id", request.key },
            });

            return base.Delete(request);
        }
    }
}
