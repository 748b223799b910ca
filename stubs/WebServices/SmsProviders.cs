// Stands in for the SMS providers' send and balance calls as 002 SMSAPI makes them: SMSGlobal (its HTTP API and its
// MXT REST API, api.smsglobal.com), SMS Broadcast (api.smsbroadcast.com.au), TextMagic (rest.textmagic.com),
// MessageMedia (api.messagemedia.com) and Clickatell (api.clickatell.com). Each checks the account against
// sms/accounts.txt (provider as SystemSetting.SMSAccountID names it, user or API key, password or secret, Clickatell's
// api_id, credit), appends each message to sms/sent.log (time, provider, account, from, to, text, reference) and answers
// in that provider's form. The credit goes down by one a message while the program runs.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    class SmsProviders
    {
        readonly DataFolder data;
        readonly Dictionary<string, decimal> spent = new Dictionary<string, decimal>();

        public SmsProviders(DataFolder data)
        {
            this.data = data;
        }

        string[] Account(string provider, string user, string password = null, string apiId = null) =>
            data.Rows("sms/accounts.txt").FirstOrDefault(r => r.Length > 4 && r[0] == provider && r[1] == user &&
                (password == null || r[2] == password) && (apiId == null || r[3] == apiId));

        decimal Credit(string[] account)
        {
            decimal.TryParse(account[4], out decimal credit);
            return credit - (spent.TryGetValue(account[0] + "/" + account[1], out decimal used) ? used : 0);
        }

        /// <summary>
        /// One credit is taken per message whatever the text's length, while SMS providers commonly
        /// bill a long text per part it is split into.
        /// </summary>
        string Send(string[] account, string from, string to, string text)
        {
            string reference = Guid.NewGuid().ToString("N").Substring(0, 16);
            string key = account[0] + "/" + account[1];
            spent[key] = (spent.TryGetValue(key, out decimal used) ? used : 0) + 1;
            data.Append("sms/sent.log", DateTime.Now.ToString("s"), account[0], account[1], from, to, text, reference);
            Console.WriteLine("  SMS by {0} to {1}: {2}", account[0], to, text);
            return reference;
        }

        static bool IsNumber(string to) => Regex.IsMatch(to ?? "", @"^\+?[0-9]{6,15}$");

        /// <summary>SMSGlobal: GET /http-api.php?action=sendsms (HTTP API) and POST /v2/sms/ (MXT, MAC-signed).</summary>
        public bool SmsGlobal(Call call)
        {
            if (call.Method == "GET" && call.Path == "/http-api.php")
            {
                var q = call.Query;
                var account = Account("SMSGLOBAL", q["user"], q["password"]);
                if (account == null) call.Text(200, "ERROR: Invalid username/password");
                else if (q["action"] != "sendsms") call.Text(200, "ERROR: Unknown action");
                else if (!IsNumber(q["to"])) call.Text(200, "ERROR: Invalid destination " + q["to"]);
                else if (Credit(account) < 1) call.Text(200, "ERROR: Insufficient credit");
                else call.Text(200, "OK: 0; Sent queued message ID: " + Send(account, q["from"], q["to"], q["text"]) + " SMSGlobalMsgID:" + DateTime.Now.Ticks);
                return true;
            }
            if (call.Method == "POST" && call.Path == "/v2/sms/")
            {
                var mac = Regex.Matches(call.Header("Authorization"), "(\\w+)=\"([^\"]*)\"").Cast<Match>().ToDictionary(x => x.Groups[1].Value, x => x.Groups[2].Value);
                mac.TryGetValue("id", out string id);
                var account = Account("SMSGLOBALMXT", id);
                string signed = mac.ContainsKey("ts") && mac.ContainsKey("nonce") ? mac["ts"] + "\n" + mac["nonce"] + "\nPOST\n/v2/sms/\napi.smsglobal.com\n443\n\n" : null;
                if (account == null || signed == null || !mac.ContainsKey("mac") ||
                    mac["mac"] != Convert.ToBase64String(new HMACSHA256(Encoding.UTF8.GetBytes(account[2])).ComputeHash(Encoding.UTF8.GetBytes(signed))))
                {
                    call.Json(401, new { error = new { code = 401, message = "Unauthorized" } });
                    return true;
                }
                var body = call.BodyJson;
                string to = (string)body["destination"], from = (string)body["origin"], text = (string)body["message"];
                if (!IsNumber(to) || Credit(account) < 1)
                {
                    call.Json(400, new { errors = new { destination = IsNumber(to) ? "Insufficient credit" : "Invalid destination" } });
                    return true;
                }
                call.Json(200, new { messages = new[] { new { id = DateTime.Now.Ticks, outgoing_id = Send(account, from, to, text), origin = from, destination = to, message = text, status = "processing", dateTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss zz00") } } });
                return true;
            }
            return false;
        }

        /// <summary>SMS Broadcast: GET /api-adv.php, a send to one or more numbers (comma-separated) or action=balance.</summary>
        public bool SmsBroadcast(Call call)
        {
            if (call.Method != "GET" || call.Path != "/api-adv.php") return false;
            var q = call.Query;
            var account = Account("SMSBROADCAST", q["username"], q["password"]);
            if (account == null) call.Text(200, "ERROR: Username or password is incorrect");
            else if (q["action"] == "balance") call.Text(200, "OK: " + Credit(account).ToString(System.Globalization.CultureInfo.InvariantCulture));
            else if (string.IsNullOrEmpty(q["to"]) || string.IsNullOrEmpty(q["message"])) call.Text(200, "ERROR: Missing to or message");
            else
            {
                var lines = new List<string>();
                foreach (string to in q["to"].Split(','))
                {
                    if (!IsNumber(to)) lines.Add("BAD:" + to + ":Invalid Number");
                    else if (Credit(account) < 1) lines.Add("ERROR: Insufficient credit");
                    else lines.Add("OK: " + to + ": " + Send(account, q["from"], to, q["message"]));
                }
                call.Text(200, string.Join("\n", lines));
            }
            return true;
        }

        /// <summary>TextMagic: POST /api/v2/messages with X-TM-Username and X-TM-Key, form fields phones and text.</summary>
        public bool TextMagic(Call call)
        {
            if (call.Method != "POST" || call.Path != "/api/v2/messages") return false;
            var account = Account("TEXTMAGIC", call.Header("X-TM-Username"), call.Header("X-TM-Key"));
            if (account == null)
            {
                call.Json(401, new { code = 401, message = "Unauthorized" });
                return true;
            }
            var form = call.Form;
            string[] phones = (form["phones"] ?? "").Split(',');
            if (string.IsNullOrEmpty(form["text"]) || !phones.All(IsNumber) || Credit(account) < phones.Length)
            {
                call.Json(400, new { code = 400, message = "Validation Failed", errors = new { fields = new { phones = new[] { "Invalid phone number or not enough credit" } } } });
                return true;
            }
            string lastMessageId = "";
            foreach (string phone in phones) lastMessageId = Send(account, "", phone, form["text"]);
            long id = DateTime.Now.Ticks;
            call.Json(201, new { id, href = "/api/v2/sessions/" + id, type = "session", sessionId = id, bulkId = (long?)null, messageId = lastMessageId, scheduleId = (long?)null });
            return true;
        }

        /// <summary>MessageMedia: POST /v1/messages with Basic key:secret, a JSON list of messages.</summary>
        public bool MessageMedia(Call call)
        {
            if (call.Method != "POST" || call.Path != "/v1/messages") return false;
            string authorization = call.Header("Authorization");
            string basic = authorization.StartsWith("Basic ") ? Encoding.UTF8.GetString(Convert.FromBase64String(authorization.Substring(6))) : "";
            int colon = basic.IndexOf(':');
            var account = colon < 0 ? null : Account("MESSAGEMEDIA", basic.Substring(0, colon), basic.Substring(colon + 1));
            if (account == null)
            {
                call.Json(401, new { message = "Unauthenticated" });
                return true;
            }
            var messages = (call.BodyJson["messages"] as JArray ?? new JArray()).OfType<JObject>().ToList();
            if (messages.Count == 0 || !messages.All(x => IsNumber((string)x["destination_number"])) || Credit(account) < messages.Count)
            {
                call.Json(400, new { message = "Invalid request", details = new[] { "destination_number is not valid or the credit is too low" } });
                return true;
            }
            call.Json(202, new
            {
                messages = messages.Select(x => new
                {
                    message_id = Send(account, (string)x["source_number"], (string)x["destination_number"], (string)x["content"]),
                    status = "queued",
                    content = (string)x["content"],
                    destination_number = (string)x["destination_number"],
                    source_number = (string)x["source_number"],
                    format = "SMS",
                }).ToList()
            });
            return true;
        }

        /// <summary>Clickatell HTTP API: GET /http/sendmsg and /http/getbalance with user, password and api_id.</summary>
        public bool Clickatell(Call call)
        {
            if (call.Method != "GET" || (call.Path != "/http/sendmsg" && call.Path != "/http/getbalance")) return false;
            var q = call.Query;
            var account = Account("CLICKATEL", q["user"], q["password"], q["api_id"]);
            if (account == null) call.Text(200, "ERR: 001, Authentication failed");
            else if (call.Path == "/http/getbalance") call.Text(200, "Credit: " + Credit(account).ToString("0.0", System.Globalization.CultureInfo.InvariantCulture));
            else if (!IsNumber(q["to"])) call.Text(200, "ERR: 105, Invalid Destination Address");
            else if (Credit(account) < 1) call.Text(200, "ERR: 301, No Credit Left");
            else call.Text(200, "ID: " + Send(account, q["from"], q["to"], q["text"]));
            return true;
        }
    }
}
