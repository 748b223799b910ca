// Stands in for Bugsnag's error-report server (notify.bugsnag.com) as the Bugsnag client of 002 Errors/LogError posts
// to it: POST / with the JSON payload (the API key, the notifier and the events). Each event is appended to
// bugsnag/reports.log (time, API key, the exception's class and message, the user's id and name, the severity) and
// the call is answered "OK"; a payload without an API key or events is refused.
using System;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    class Bugsnag
    {
        readonly DataFolder data;

        public Bugsnag(DataFolder data)
        {
            this.data = data;
        }

        public bool Handle(Call call)
        {
            if (call.Method != "POST" || call.Path != "/") return false;
            var payload = call.BodyJson;
            string apiKey = (string)payload["apiKey"] ?? call.Header("Bugsnag-Api-Key");
            if (apiKey.Length == 0 || !(payload["events"] is JArray events))
            {
                call.Text(400, "Bad request: a payload needs an API key and events");
                return true;
            }
            foreach (var e in events)
            {
                var exception = e["exceptions"]?.FirstOrDefault();
                data.Append("bugsnag/reports.log", DateTime.Now.ToString("s"), apiKey, (string)exception?["errorClass"], (string)exception?["message"],
                    (string)e["user"]?["id"], (string)e["user"]?["name"], (string)e["severity"]);
                Console.WriteLine("  error report {0}: {1}", exception?["errorClass"], exception?["message"]);
            }
            call.Text(200, "OK");
            return true;
        }
    }
}
