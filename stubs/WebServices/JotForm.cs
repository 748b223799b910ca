// Stands in for the JotForm API (api.jotform.com) as 002 webExtended (downloadAttachmentFiles) calls it: GET
// /form/<form id>/files?apiKey= lists the files uploaded with the form's submissions, which are the files of the
// folders jotform/<form id>/<submission id>; each file's url points back here (/uploads/<form id>/<submission id>/<name>).
// The apiKey is checked against jotform/keys.txt.
using System;
using System.IO;
using System.Linq;
using System.Web;

namespace WebServicesStandIn
{
    class JotForm
    {
        readonly DataFolder data;

        public JotForm(DataFolder data)
        {
            this.data = data;
        }

        public bool Handle(Call call)
        {
            if (call.Method != "GET") return false;
            string[] parts = call.Path.Trim('/').Split('/');
            if (parts.Length == 3 && parts[0] == "form" && parts[2] == "files")
            {
                if (!data.Rows("jotform/keys.txt").Any(r => r[0] == call.Query["apiKey"]))
                {
                    call.Json(401, new { responseCode = 401, message = "You're not authorized to use (/form-id/files) ", content = "" });
                    return true;
                }
                string form = data.PathOf("jotform/" + parts[1]);
                var files = !Directory.Exists(form) ? new object[0] : Directory.GetDirectories(form).OrderBy(d => d).SelectMany(submission =>
                    Directory.GetFiles(submission).OrderBy(f => f).Select(f => (object)new
                    {
                        submission_id = Path.GetFileName(submission),
                        name = Path.GetFileName(f),
                        type = MimeMapping.GetMimeMapping(f),
                        url = call.Base + "/uploads/" + Uri.EscapeDataString(parts[1]) + "/" + Uri.EscapeDataString(Path.GetFileName(submission)) + "/" + Uri.EscapeDataString(Path.GetFileName(f)),
                        size = new FileInfo(f).Length.ToString(),
                    })).ToArray();
                call.Json(200, new { responseCode = 200, message = "success", content = files, resultSet = new { offset = 0, limit = files.Length, count = files.Length } });
                return true;
            }
            if (parts.Length == 4 && parts[0] == "uploads")
            {
                string file = data.PathOf("jotform/" + parts[1] + "/" + parts[2] + "/" + parts[3]);
                if (!File.Exists(file)) return false;
                call.Reply(200, File.ReadAllBytes(file), MimeMapping.GetMimeMapping(file));
                return true;
            }
            return false;
        }
    }
}
