/*
 * Lists three account kinds; the string enum converter serializes each by its EnumMember text, so
 * Service becomes "service_account".
 */
using System.Runtime.Serialization;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace GalraNo.AuditReportTool.Model.Enumerables
{
    [JsonConverter(typeof(StringEnumConverter))]
    public enum AccountType
    {
        [EnumMember(Value = "user_account")] User,
        [EnumMember(Value = "service_account")] Service,
        [EnumMember(Value = "patient_access")] Patient
    }
}
