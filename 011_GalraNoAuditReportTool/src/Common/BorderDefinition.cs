/*
 * Describes a spreadsheet cell border using OpenXML values, with a style and a colour for each
 * side. Every style is nullable, so any side can be left without a style.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Spreadsheet;

namespace GalraNo.AuditReportTool.Common
{
    public class BorderDefinition
    {
        public BorderStyleValues? LeftBorderStyle { get; set; }
        public UInt32Value LeftBorderColor { get; set; }
        public BorderStyleValues? RightBorderStyle { get; set; }
        public UInt32Value RightBorderColor { get; set; }
        public BorderStyleValues? TopBorderStyle { get; set; }
        public UInt32Value TopBorderColor { get; set; }
        public BorderStyleValues? BottomBorderStyle { get; set; }
        public UInt32Value BottomBorderColor { get; set; }
        /// <summary>
        /// The diagonal has a style but no matching colour property.
        /// </summary>
        public BorderStyleValues? DiagonalBorderStyle { get; set; }
    }
}
