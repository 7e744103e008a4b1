/*
 * Turns lists of objects into report output by reading their public properties through reflection,
 * producing either an HTML table string, a comma-separated file or a tab-separated file. The HTML
 * path builds a header row from property names and then one row per object, HTML-encoding every
 * cell. Both file exports first write a header line that truncates the file, then reopen the file
 * once per item to append its line. Values that contain something shaped like a tag pass through
 * ConvertHtmlToSingleLine and are wrapped in double quotes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;

namespace GalraNo.AuditReportTool.Report
{
    public static class ExportHelper
    {
        /// <summary>
        /// Returns an empty string for a null or empty list. Column names come from the first
        /// element's runtime type, while each row reads its own object's properties, so the columns
        /// line up only when every element has that same type.
        /// </summary>
        public static string ToHtmlTable<T>(this List<T> listOfClassObjects)
        {
            var retStr = string.Empty;
            if (listOfClassObjects != null && listOfClassObjects.Any())
                return "<table>" +
                       ToColumnHeaders(
                           listOfClassObjects.First().GetType().GetProperties().Select(p => p.Name).ToList()) +
                       listOfClassObjects.Aggregate(retStr, (current, t) => current + t.ToHtmlTableRow()) +
                       "</table>";
            return retStr;
        }

        /// <summary>
        /// Each header cell is HTML-encoded and cut to its first 100 characters; a null or empty
        /// list yields an empty string.
        /// </summary>
        public static string ToColumnHeaders<T>(this List<T> listOfProperties)
        {
            var retStr = string.Empty;
            if (listOfProperties != null && listOfProperties.Any())
                return "<tr bgcolor='#AAAAFF'>" + listOfProperties.Aggregate(retStr, (current, propValue) =>
                    current + "<th CLASS='MYTABLE'>" +
                    WebUtility.HtmlEncode(Convert.ToString(propValue).Length <= 100
                        ? Convert.ToString(propValue)
                        : Convert.ToString(propValue).Substring(0, 100)) + "</th>") + "</tr>";
            return retStr;
        }

        /// <summary>
        /// Cells follow the order GetProperties returns, which matches the header order for the
        /// same type, and a null value becomes an empty cell via Convert.ToString. Both branches of
        /// the length check pass the full text, so row cells are not shortened.
        /// </summary>
        public static string ToHtmlTableRow<T>(this T classObject)
        {
            var retStr = string.Empty;
            if (classObject != null)
                return "<tr>" + classObject.GetType().GetProperties().Aggregate(retStr,
                           (current, prop) =>
                               current + "<td style='font-size: 11pt; font-weight: normal; border: 1pt solid black'>" +
                               WebUtility.HtmlEncode(Convert.ToString(prop.GetValue(classObject, null)).Length <= 100
                                   ? Convert.ToString(prop.GetValue(classObject, null))
                                   : Convert.ToString(prop.GetValue(classObject, null)))
                               + "</td>") +
                       "</tr>";
            return retStr;
        }

        /// <summary>
        /// Columns come from the compile-time type T, not from the elements' runtime types.
        /// </summary>
        public static void ExportCsv<T>(List<T> genericList, string fileName)
        {
            var regex = new Regex("<[^>]+>");
            var excelPath = fileName;
            var headers = "";
            var properties = typeof(T).GetProperties();

            // Opening with append set to false truncates any existing file, so the header always
            // starts the output.
            using (var sw = new StreamWriter(excelPath, false))
            {
                foreach (var prop in typeof(T).GetProperties()) headers = headers + prop.Name + ", ";
                // Replace works on substrings, so a property named "EventIdSource" would become
                // "Event_IdSource" as well.
                headers = headers.Replace("EventId", "Event_Id");
                headers = headers.Replace("OldValue", "Old_Value");
                headers = headers.Replace("NewValue", "New_Value");
                // Drops the trailing ", " left after the last name.
                headers = headers.Substring(0, headers.Length - 2);
                sw.WriteLine(headers);
            }

            foreach (var t in genericList)
            {
                var line = "";
                var recordAsLine = string.Empty;
                foreach (var info in properties)
                {
                    // A null property value becomes an empty field.
                    recordAsLine = info.GetValue(t, null)?.ToString() ?? "";
                    // Newlines, apostrophes and double quotes become spaces, so a value cannot
                    // break the line or the quoting added below.
                    recordAsLine = recordAsLine.Replace(Environment.NewLine, " ").Replace("'", " ").Replace('"', ' ');
                    // Any "<...>" pair counts as markup, for example the "<b>" in "a <b> c".
                    if (regex.IsMatch(recordAsLine))
                    {
                        recordAsLine = ConvertHtmlToSingleLine(recordAsLine);
                        recordAsLine = string.Format("\"{0}\"", recordAsLine);
                    }

                    // Commas become periods even inside quoted fields, so "1,5" is written as
                    // "1.5" and never splits into two columns.
                    line = line + recordAsLine.Replace(',', '.') + ", ";
                }

                line = line.Substring(0, line.Length - 2);

                // Each record reopens the file in append mode, after the header writer has already
                // been disposed.
                using (var sw = File.AppendText(excelPath))
                {
                    sw.WriteLine(line);
                }
            }
        }

        public static void ExportAscii<T>(List<T> genericList, string fileName)
        {
            var regex = new Regex("<[^>]+>");
            var excelPath = fileName;
            var headers = "";
            var properties = typeof(T).GetProperties();

            using (var sw = new StreamWriter(excelPath, false))
            {
                // The separator is a tab followed by a space, two characters, which the Substring
                // below trims from the end.
                foreach (var prop in typeof(T).GetProperties()) headers = headers + prop.Name + "\t ";
                headers = headers.Replace("EventId", "Event_Id");
                headers = headers.Replace("OldValue", "Old_Value");
                headers = headers.Replace("NewValue", "New_Value");
                headers = headers.Substring(0, headers.Length - 2);
                sw.WriteLine(headers);
            }

            foreach (var t in genericList)
            {
                var line = "";
                var recordAsLine = string.Empty;
                foreach (var info in properties)
                {
                    recordAsLine = info.GetValue(t, null)?.ToString() ?? "";
                    recordAsLine = recordAsLine.Replace(Environment.NewLine, " ").Replace("'", " ").Replace('"', ' ');
                    if (regex.IsMatch(recordAsLine))
                    {
                        recordAsLine = ConvertHtmlToSingleLine(recordAsLine);
                        recordAsLine = string.Format("\"{0}\"", recordAsLine);
                    }

                    // Unlike the CSV export, commas are kept, since tabs separate the fields.
                    line = line + recordAsLine + "\t ";
                }

                line = line.Substring(0, line.Length - 2);

                using (var sw = File.AppendText(excelPath))
                {
                    sw.WriteLine(line);
                }
            }
        }

        /// <summary>
        /// Collapses whitespace and punctuation between tags into a period, so "&lt;/p&gt;\r\n
        /// &lt;p&gt;" becomes "&lt;/p&gt;.&lt;p&gt;".
        /// </summary>
        private static string ConvertHtmlToSingleLine(string html)
        {
            var resultString = html;
            // Decoding runs first, so encoded markup such as "&lt;br&gt;" turns into real tags
            // before the collapse.
            resultString = WebUtility.HtmlDecode(resultString);
            // With Multiline, "$" also matches just before a line feed, so "a\n<b>" becomes
            // "a>.<b>".
            var replace = new Regex("(>|$)(\\W|\\n|\\r)+<", RegexOptions.Multiline);
            resultString = replace.Replace(resultString, ">.<");
            // Line breaks and double quotes that decoding brought back become spaces, so the value
            // stays on one line inside the quotes its caller wraps it in.
            return resultString.Replace('\r', ' ').Replace('\n', ' ').Replace('"', ' ');
        }
    }
}
