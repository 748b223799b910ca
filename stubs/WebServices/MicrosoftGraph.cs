// Stands in for Microsoft Graph (graph.microsoft.com) as the project calls it, for the accounts of the sign-in
// stand-in, with the access tokens that it issued: /v1.0/me (002 MicsoftSSO) answers the account's name and mail;
// /v1.0/me/sendMail (002 Office365) keeps the message, as sent, in the account's mailbox, the folder
// mailbox/<account> (one JSON file per mail, with its sender and time); /v1.0/sites/... goes to the SharePoint
// stand-in (SharePoint.cs).
using System;
using System.IO;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    class MicrosoftGraph
    {
        readonly DataFolder data;
        readonly MicrosoftSignIn signIn;
        readonly SharePoint sharePoint;

        public MicrosoftGraph(DataFolder data, MicrosoftSignIn signIn)
        {
            this.data = data;
            this.signIn = signIn;
            sharePoint = new SharePoint(data);
        }

        public bool Handle(Call call)
        {
            string[] account = signIn.AccountOf(call.Header("Authorization"));
            if (account == null)
            {
                call.Json(401, Error("InvalidAuthenticationToken", "Access token is empty or not valid."));
                return true;
            }
            if (call.Method == "GET" && call.Path == "/v1.0/me")
            {
                call.Json(200, new { id = account[0], userPrincipalName = account[0], mail = account[0], displayName = account.Length > 2 ? account[2] : account[0] });
                return true;
            }
            if (call.Method == "POST" && call.Path == "/v1.0/me/sendMail")
            {
                var message = call.BodyJson["message"] as JObject;
                if (message == null || !(message["toRecipients"] is JArray to) || to.Count == 0)
                {
                    call.Json(400, Error("ErrorInvalidRecipients", "At least one recipient isn't valid."));
                    return true;
                }
                string folder = data.Folder("mailbox/" + account[0]);
                string file = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + ".json");
                File.WriteAllText(file, new JObject { ["from"] = account[0], ["sentDateTime"] = DateTime.Now, ["message"] = message }.ToString());
                Console.WriteLine("  mail from {0} kept in {1}", account[0], file);
                call.Text(202, "");
                return true;
            }
            return call.Path.StartsWith("/v1.0/sites") && sharePoint.Handle(call);
        }

        public static object Error(string code, string message) => new { error = new { code, message } };
    }
}
