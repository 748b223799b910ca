// Stands in for the attachment storage service as 001 SOLMETIAStorage calls it (fileupload.storage.example/api), on
// the folder storage/files: POST /api/upload (multipart form: path, file) stores the file at that path; DELETE
// /api/upload/delete?path=, GET /api/upload/copyfile?from=&to= and GET /api/upload/download?path= delete, copy and
// give it back ("File not found", 404, when it is not there). The X-API-KEY header is checked against storage/keys.txt.
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace WebServicesStandIn
{
    class StorageService
    {
        readonly DataFolder data;

        public StorageService(DataFolder data)
        {
            this.data = data;
        }

        string FileOf(string path) =>
            Path.Combine(data.Folder("storage/files"), string.Join(Path.DirectorySeparatorChar.ToString(), (path ?? "").Split(new[] { '/', '\\' }, StringSplitOptions.RemoveEmptyEntries)));

        public bool Handle(Call call)
        {
            if (!call.Path.StartsWith("/api/upload")) return false;
            if (!data.Rows("storage/keys.txt").Any(r => r[0] == call.Header("X-API-KEY")))
            {
                call.Text(401, "Invalid API key");
                return true;
            }
            switch (call.Method + " " + call.Path)
            {
                case "POST /api/upload":
                    var form = Multipart(call);
                    if (!form.TryGetValue("path", out byte[] path) || !form.TryGetValue("file", out byte[] content))
                    {
                        call.Text(400, "path and file are required");
                        return true;
                    }
                    string target = FileOf(Encoding.UTF8.GetString(path));
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    File.WriteAllBytes(target, content);
                    Console.WriteLine("  stored {0} ({1} bytes)", target, content.Length);
                    call.Json(200, new { path = Encoding.UTF8.GetString(path), size = content.Length });
                    return true;
                case "DELETE /api/upload/delete":
                    string file = FileOf(call.Query["path"]);
                    if (!File.Exists(file)) break;
                    File.Delete(file);
                    Console.WriteLine("  deleted {0}", file);
                    call.Json(200, new { deleted = call.Query["path"] });
                    return true;
                case "GET /api/upload/copyfile":
                    string from = FileOf(call.Query["from"]), to = FileOf(call.Query["to"]);
                    if (!File.Exists(from)) break;
                    Directory.CreateDirectory(Path.GetDirectoryName(to));
                    File.Copy(from, to, true);
                    call.Json(200, new { copied = call.Query["to"] });
                    return true;
                case "GET /api/upload/download":
                    string stored = FileOf(call.Query["path"]);
                    if (!File.Exists(stored)) break;
                    call.Reply(200, File.ReadAllBytes(stored), "application/octet-stream");
                    return true;
                default:
                    return false;
            }
            call.Text(404, "File not found");
            return true;
        }

        /// <summary>The parts of a multipart/form-data body by name (a file part's content as sent).</summary>
        static System.Collections.Generic.Dictionary<string, byte[]> Multipart(Call call)
        {
            var parts = new System.Collections.Generic.Dictionary<string, byte[]>();
            string type = call.ContentType;
            int at = type.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase);
            if (at < 0) return parts;
            byte[] body = call.Body, boundary = Encoding.ASCII.GetBytes("--" + type.Substring(at + 9).Trim('"'));
            int start = IndexOf(body, boundary, 0);
            while (start >= 0)
            {
                int headers = start + boundary.Length + 2;
                int next = IndexOf(body, boundary, headers);
                int blank = IndexOf(body, Encoding.ASCII.GetBytes("\r\n\r\n"), headers);
                if (next < 0 || blank < 0 || blank > next) break;
                string head = Encoding.UTF8.GetString(body, headers, blank - headers);
                int name = head.IndexOf("name=\"", StringComparison.OrdinalIgnoreCase);
                if (name >= 0)
                {
                    int contentStart = blank + 4, contentEnd = next - 2;
                    parts[head.Substring(name + 6, head.IndexOf('"', name + 6) - name - 6)] = body.Skip(contentStart).Take(contentEnd - contentStart).ToArray();
                }
                start = next;
            }
            return parts;
        }

        static int IndexOf(byte[] data, byte[] what, int from)
        {
            for (int i = from; i <= data.Length - what.Length; i++)
            {
                int j = 0;
                while (j < what.Length && data[i + j] == what[j]) j++;
                if (j == what.Length) return i;
            }
            return -1;
        }
    }
}
