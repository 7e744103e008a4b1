/*
 * Wraps Json.NET: JsonDeserialize uses default serializer settings, and GetJsonPropertyValue
 * parses the text as a JSON object and reads one top-level property as a string.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Model.Helpers
{
    public static class JsonHelper
    {
        public static T JsonDeserialize<T>(string jsonString)
        {
            return JsonConvert.DeserializeObject<T>(jsonString);
        }

        public static string GetJsonPropertyValue(string jsonString, string property)
        {
            var jsonObject = JObject.Parse(jsonString);
            return jsonObject[property].Value<string>();
        }
    }
}
