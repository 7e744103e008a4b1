using System;
using System.Xml.Serialization;

namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Header of a printed or exported report: when and by whom it was made, the report hash and
    /// the filter it was searched with. The filter is not written into the print XML.
    /// </summary>
    public class ReportInfoData
    {
        public ReportInfoData()
        {
        }

        public ReportInfoData(DateTime generatedTime, string generatedUser, AuditFilterData filter)
        {
            GeneratedTime = generatedTime;
            GeneratedUser = generatedUser;
            Filter = filter;
        }

        public DateTime GeneratedTime { get; set; }

        public string GeneratedUser { get; set; }

        public string HashCode { get; set; }

        [XmlIgnore]
        public AuditFilterData Filter { get; set; }
    }
}
