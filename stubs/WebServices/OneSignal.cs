// Stands in for OneSignal's REST API (onesignal.com/api/v1) as the project calls it through the OneSignal client
// stand-in (002 OneSignalAPI, 004 Utils.SendOneSignalMessage): POST /api/v1/notifications with "Basic <REST key>".
// The app id and key are checked against onesignal/apps.txt (app id, REST API key); each notification is appended to
// onesignal/sent.log (time, app id, filters, heading, content, id) and answered with its id and recipient count.
using System;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    class OneSignal
    {
        readonly DataFolder data;

        public OneSignal(DataFolder data)
        {
            this.data = data;
        }

        public bool Handle(Call call)
        {
            if (call.Method != "POST" || call.Path != "/api/v1/notifications") return false;
            var body = call.BodyJson;
            string appId = (string)body["app_id"] ?? "";
            if (!data.Rows("onesignal/apps.txt").Any(r => r.Length > 1 && string.Equals(r[0], appId, StringComparison.OrdinalIgnoreCase) && "Basic " + r[1] == call.Header("Authorization")))
            {
                call.Json(403, new { errors = new[] { "Access denied. Please include an 'Authorization: Basic <key>' header with the REST API key of app " + appId + "." } });
                return true;
            }
            var filters = (body["filters"] as JArray ?? new JArray()).OfType<JObject>().ToList();
            if (filters.Count == 0 || body["contents"]?["en"] == null)
            {
                call.Json(400, new { errors = new[] { "A notification needs English contents and at least one filter." } });
                return true;
            }
            string id = Guid.NewGuid().ToString();
            string to = string.Join(" ", filters.Select(f => (string)f["key"] + f["relation"] + (string)f["value"]));
            data.Append("onesignal/sent.log", DateTime.Now.ToString("s"), appId, to, (string)body["headings"]?["en"], (string)body["contents"]["en"], id);
            Console.WriteLine("  push to {0}: {1}", to, body["contents"]["en"]);
            call.Json(200, new { id, recipients = filters.Count, external_id = (string)null });
            return true;
        }
    }
}
