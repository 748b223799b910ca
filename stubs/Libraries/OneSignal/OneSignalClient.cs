// Stands in for the OneSignal.RestAPIv3.Client package, which no registry serves; written from its caller
// (004 Utils.SendOneSignalMessage), called members only. Notifications.Create makes the real REST call:
// POST <apiUri>/notifications with the REST key, the options as OneSignal's JSON, and reads back the answer.
using System;
using System.Collections.Generic;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using OneSignal.RestAPIv3.Client.Resources.Notifications;

namespace OneSignal.RestAPIv3.Client
{
    /// <summary>
    /// Carries only the app id, headings, contents and filters; the package's options class has
    /// many more fields, such as included segments and data.
    /// </summary>
    public class OneSignalClient
    {
        public OneSignalClient(string apiKey, string apiUri)
        {
            Notifications = new NotificationsResource(apiKey, apiUri);
        }

        public NotificationsResource Notifications { get; }
    }
}

namespace OneSignal.RestAPIv3.Client.Resources.Notifications
{
    public class NotificationsResource
    {
        private readonly string apiKey;
        private readonly string apiUri;

        public NotificationsResource(string apiKey, string apiUri)
        {
            this.apiKey = apiKey;
            this.apiUri = apiUri;
        }

        public NotificationCreateResult Create(NotificationCreateOptions options)
        {
            using (var client = new WebClient { Encoding = Encoding.UTF8 })
            {
                client.Headers[HttpRequestHeader.Authorization] = "Basic " + apiKey;
                client.Headers[HttpRequestHeader.ContentType] = "application/json; charset=utf-8";
                string body = JsonConvert.SerializeObject(options, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
                return JsonConvert.DeserializeObject<NotificationCreateResult>(client.UploadString(apiUri.TrimEnd('/') + "/notifications", body));
            }
        }
    }

    public class NotificationCreateOptions
    {
        [JsonProperty("app_id")]
        public Guid AppId { get; set; }

        [JsonProperty("headings")]
        public IDictionary<string, string> Headings { get; set; } = new Dictionary<string, string>();

        [JsonProperty("contents")]
        public IDictionary<string, string> Contents { get; set; } = new Dictionary<string, string>();

        [JsonProperty("filters")]
        public List<INotificationFilter> Filters { get; set; }
    }

    public interface INotificationFilter
    {
    }

    public class NotificationFilterField : INotificationFilter
    {
        [JsonProperty("field")]
        [JsonConverter(typeof(StringEnumConverter), typeof(CamelCaseNamingStrategy))]
        public NotificationFilterFieldTypeEnum Field { get; set; }

        [JsonProperty("key")]
        public string Key { get; set; }

        [JsonProperty("relation")]
        public string Relation { get; set; }

        [JsonProperty("value")]
        public string Value { get; set; }
    }

    /// <summary>
    /// Only Tag is defined here, where the package's enum also names fields such as language,
    /// session count and country.
    /// </summary>
    public enum NotificationFilterFieldTypeEnum
    {
        Tag
    }

    public class NotificationCreateResult
    {
        [JsonProperty("id")]
        public string Id { get; set; }
    }
}
