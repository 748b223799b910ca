// Stands in for Microsoft's sign-in service (login.microsoftonline.com), only its token endpoint
// (/<tenant>/oauth2/v2.0/token), which 002 ROPC, MicsoftSSO and Office365 and 001 Sharepoint call: the password grant
// checked against the accounts of microsoft/accounts.txt (account, password, display name), and the refresh-token grant
// checked against microsoft/tokens.txt (refresh token, account), where the refresh tokens it issues are added. It issues
// access tokens that the Graph stand-in takes. No authorize page, consent, tenants, clients or signed tokens.
using System;
using System.Collections.Generic;
using System.Linq;

namespace WebServicesStandIn
{
    class MicrosoftSignIn
    {
        const string Accounts = "microsoft/accounts.txt", Tokens = "microsoft/tokens.txt";
        readonly DataFolder data;
        readonly Dictionary<string, string> accessTokens = new Dictionary<string, string>();

        public MicrosoftSignIn(DataFolder data)
        {
            this.data = data;
        }

        /// <summary>The account row (account, password, display name) that an access token was issued to; null if none.</summary>
        public string[] AccountOf(string authorization)
        {
            string token = authorization.StartsWith("Bearer ") ? authorization.Substring(7) : "";
            return accessTokens.TryGetValue(token, out string account) ? Account(account) : null;
        }

        string[] Account(string name) => data.Rows(Accounts).FirstOrDefault(r => string.Equals(r[0], name, StringComparison.OrdinalIgnoreCase));

        public bool Handle(Call call)
        {
            if (call.Method != "POST" || !call.Path.EndsWith("/oauth2/v2.0/token")) return false;
            var form = call.Form;
            string[] account;
            switch (form["grant_type"])
            {
                case "password":
                    account = Account(form["username"]);
                    if (account == null || account.Length < 2 || account[1] != form["password"])
                        return Refuse(call, 50126, "Error validating credentials due to invalid username or password.");
                    break;
                case "refresh_token":
                    var issued = data.Rows(Tokens).FirstOrDefault(r => r.Length > 1 && r[0] == form["refresh_token"]);
                    account = issued == null ? null : Account(issued[1]);
                    if (account == null)
                        return Refuse(call, 70000, "The provided value for the 'refresh_token' is not valid.");
                    break;
                default:
                    return Refuse(call, 70003, "The app requested an unsupported grant type '" + form["grant_type"] + "'.", "unsupported_grant_type");
            }
            string scope = form["scope"] ?? "";
            string access = Guid.NewGuid().ToString("N");
            accessTokens[access] = account[0];
            string refresh = null;
            if (form["grant_type"] == "refresh_token" || scope.Split(' ').Contains("offline_access"))
            {
                refresh = "rt-" + Guid.NewGuid().ToString("N");
                data.Append(Tokens, refresh, account[0]);
            }
            Console.WriteLine("  signed in {0} ({1} grant)", account[0], form["grant_type"]);
            call.Json(200, new { token_type = "Bearer", scope, expires_in = 3600, ext_expires_in = 3600, access_token = access, refresh_token = refresh });
            return true;
        }

        static bool Refuse(Call call, int code, string description, string error = "invalid_grant")
        {
            call.Json(400, new
            {
                error,
                error_description = "AADSTS" + code + ": " + description + " Trace ID: " + Guid.NewGuid() + " Timestamp: " + DateTime.UtcNow.ToString("u"),
                error_codes = new[] { code },
            });
            return true;
        }
    }
}
