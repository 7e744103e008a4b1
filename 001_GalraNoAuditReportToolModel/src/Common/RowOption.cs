/*
 * Key/value row that may belong to a user. The derived type adds a raw byte payload next to the
 * string Value.
 */
namespace GalraNo.AuditReportTool.Model.Common
{
    public class RowOption
    {
        public string Key { get; set; }

        public string Value { get; set; }

        public int? UserId { get; set; }
    }

    public class ByteValueRowOption : RowOption
    {
        public byte[] ByteValue { get; set; }
    }
}
