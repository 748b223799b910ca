// Stands in for SharePoint's sites and document libraries as 001 Sharepoint calls them through Graph
// (/v1.0/sites/...), on folders: the sites are those of sharepoint/sites.txt (site id, display name), and a site's drive
// is the folder sharepoint/<site id>. It answers the site search, an item by path, a folder's children, folder creation
// (409 when the name is taken), upload by path (PUT .../content, parent folders made), and by item id download, delete
// and copy into a folder. An item's id is its path in the drive, hex-coded after "01".
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    class SharePoint
    {
        readonly DataFolder data;

        public SharePoint(DataFolder data)
        {
            this.data = data;
        }

        /// <summary>
        /// No Authorization header is checked, so any request is answered; Graph itself answers 401
        /// to a call without a valid access token.
        /// </summary>
        public bool Handle(Call call)
        {
            var sites = data.Rows("sharepoint/sites.txt").Where(r => r.Length > 1).ToList();
            if (call.Path == "/v1.0/sites" && call.Method == "GET")
            {
                string search = call.Query["search"] ?? "";
                call.Json(200, new
                {
                    value = sites.Where(s => s[1].IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0)
                                 .Select(s => new { id = s[0], name = s[1], displayName = s[1], webUrl = call.Base + "/sites/" + s[0] })
                });
                return true;
            }
            var m = Regex.Match(call.Path, "^/v1.0/sites/([^/]+)/drive/(.*)$");
            if (!m.Success) return false;
            var site = sites.FirstOrDefault(s => s[0] == m.Groups[1].Value);
            if (site == null) return NotFound(call);
            string drive = data.Folder("sharepoint/" + site[0]);

            // root | root/children | root:<path> | root:<path>:/content | root:<path>:/children | items/<id>[/content|/copy]
            string rest = m.Groups[2].Value, path, op;
            if (rest.StartsWith("root:"))
            {
                int end = rest.IndexOf(':', 5);
                path = end < 0 ? rest.Substring(5) : rest.Substring(5, end - 5);
                op = end < 0 ? "" : rest.Substring(end + 1);
            }
            else if (rest.StartsWith("root"))
            {
                path = "";
                op = rest.Substring(4);
            }
            else if (rest.StartsWith("items/"))
            {
                string[] parts = rest.Substring(6).Split(new[] { '/' }, 2);
                path = PathOf(parts[0]);
                if (path == null) return NotFound(call);
                op = parts.Length > 1 ? "/" + parts[1] : "";
            }
            else return false;
            path = string.Join("/", path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries));
            string full = Path.Combine(drive, path.Replace('/', Path.DirectorySeparatorChar));

            switch (call.Method + " " + op)
            {
                case "GET ":
                    if (!Exists(full)) return NotFound(call);
                    call.Json(200, Item(drive, full));
                    return true;
                case "GET /children":
                    if (!Directory.Exists(full)) return NotFound(call);
                    call.Json(200, new { value = Directory.GetFileSystemEntries(full).OrderBy(e => e).Select(e => Item(drive, e)) });
                    return true;
                // The body's @microsoft.graph.conflictBehavior is never read, so a taken name
                // always gives 409, where Graph with "rename" or "replace" would still create the
                // folder.
                case "POST /children":
                    if (!Directory.Exists(full)) return NotFound(call);
                    string folder = Path.Combine(full, (string)call.BodyJson["name"]);
                    if (Exists(folder))
                    {
                        call.Json(409, MicrosoftGraph.Error("nameAlreadyExists", "The specified item name already exists."));
                        return true;
                    }
                    Directory.CreateDirectory(folder);
                    call.Json(201, Item(drive, folder));
                    return true;
                case "PUT /content":
                    bool replaced = File.Exists(full);
                    Directory.CreateDirectory(Path.GetDirectoryName(full));
                    File.WriteAllBytes(full, call.Body);
                    Console.WriteLine("  stored {0} ({1} bytes)", full, call.Body.Length);
                    call.Json(replaced ? 200 : 201, Item(drive, full));
                    return true;
                // The bytes come back directly with 200, whereas Graph answers a content download
                // with a 302 redirect to a pre-authenticated download URL.
                case "GET /content":
                    if (!File.Exists(full)) return NotFound(call);
                    call.Reply(200, File.ReadAllBytes(full), "application/octet-stream");
                    return true;
                case "DELETE ":
                    if (File.Exists(full)) File.Delete(full);
                    else if (Directory.Exists(full) && path.Length > 0) Directory.Delete(full, true);
                    else return NotFound(call);
                    Console.WriteLine("  deleted {0}", full);
                    call.Text(204, "");
                    return true;
                // Only files are copied, and the copy is finished before the 202 is sent; Graph
                // also copies folders with their children.
                case "POST /copy":
                    var body = call.BodyJson;
                    string target = PathOf((string)body.SelectToken("parentReference.id") ?? "");
                    if (!File.Exists(full) || target == null || !Directory.Exists(Path.Combine(drive, target)))
                        return NotFound(call);
                    string copy = Path.Combine(drive, target, (string)body["name"] ?? Path.GetFileName(full));
                    File.Copy(full, copy, true);
                    call.Json(202, new { }, call.Base + "/v1.0/monitor/" + Id(drive, copy));
                    return true;
            }
            return false;
        }

        static bool Exists(string full) => File.Exists(full) || Directory.Exists(full);

        static bool NotFound(Call call)
        {
            call.Json(404, MicrosoftGraph.Error("itemNotFound", "The resource could not be found."));
            return true;
        }

        static string Relative(string drive, string full) => full.Length <= drive.Length ? "" : full.Substring(drive.Length + 1).Replace(Path.DirectorySeparatorChar, '/');

        static string Id(string drive, string full) => "01" + string.Concat(Encoding.UTF8.GetBytes(Relative(drive, full)).Select(b => b.ToString("X2")));

        static string PathOf(string id)
        {
            if (!id.StartsWith("01") || id.Length % 2 != 0 || !Regex.IsMatch(id, "^[0-9A-Fa-f]*$")) return null;
            return Encoding.UTF8.GetString(Enumerable.Range(1, id.Length / 2 - 1).Select(i => Convert.ToByte(id.Substring(i * 2, 2), 16)).ToArray());
        }

        static JObject Item(string drive, string full)
        {
            string parent = Path.GetDirectoryName(full);
            var item = new JObject
            {
                ["id"] = Id(drive, full),
                ["name"] = Relative(drive, full).Length == 0 ? "root" : Path.GetFileName(full),
                ["lastModifiedDateTime"] = File.GetLastWriteTimeUtc(full),
            };
            if (full.Length > drive.Length)
                item["parentReference"] = new JObject { ["id"] = Id(drive, parent), ["path"] = "/drive/root:/" + Relative(drive, parent) };
            if (Directory.Exists(full))
                item["folder"] = new JObject { ["childCount"] = Directory.GetFileSystemEntries(full).Length };
            else
            {
                item["size"] = new FileInfo(full).Length;
                item["file"] = new JObject();
            }
            return item;
        }
    }
}
