/*
 * Maps each result row to one Option. The location, user and provider columns fill its ids. The
 * column named by fieldName gives its cleaned-up Name, and the column named by fieldValue gives
 * its Value, optionally decoded from bytes. Skip-list columns and NULL cells are ignored, and
 * other columns are dropped. Column names are lower-cased before matching, so the fixed names
 * match in any case.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Text;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dependencies;

namespace GalraNo.AuditReportTool.Model.Converters
{
    public class OptionRowSqlReaderConverter : ISqlReaderConverter
    {
        /// <summary>
        /// fieldName and fieldValue are matched case-insensitively against column names;
        /// isByteValue makes the value column be read as a byte array.
        /// </summary>
        public OptionRowSqlReaderConverter(string fieldName, string fieldValue, bool isByteValue = false)
        {
            m_FieldName = fieldName;
            m_FieldValue = fieldValue;
            m_IsByteValue = isByteValue;
        }

        public IEnumerable ConvertReader(SqlDataReader reader)
        {
            var objects = new List<Option>();

            while (reader.Read())
            {
                var row = new Option();

                for (var i = 0; i < reader.FieldCount; ++i)
                {
                    var column = reader.GetName(i).ToLower();

                    if (m_SkipColumns.Contains(column))
                        continue;

                    // A NULL cell leaves the matching property at its default, so a row with a
                    // NULL name column gives an Option without a Name.
                    if (reader[column] == DBNull.Value)
                        continue;

                    if (column == "location_id")
                    {
                        row.LocationId = (Guid) reader[column];
                        continue;
                    }

                    if (column == "user_id")
                    {
                        row.UserId = (int) reader[column];
                        // A user_id of -1 is stored as null, the same as a NULL cell.
                        if (row.UserId == -1)
                        {
                            row.UserId = null;
                        }

                        continue;
                    }

                    if (column == "provider_id")
                    {
                        row.ProviderId = (Guid) reader[column];
                        continue;
                    }

                    // If fieldName equals location_id, user_id or provider_id, the checks above
                    // claim that column first, so Name is never set from it.
                    if (string.Compare(column, m_FieldName, StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        row.Name = CleanName(reader[column].ToString());
                        continue;
                    }

                    if (string.Compare(column, m_FieldValue, StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        if (!m_IsByteValue)
                        {
                            row.Value = reader[column].ToString();
                        }
                        else
                        {
                            row.Value = GetByteValue((byte[]) reader[column]);
                        }

                        continue;
                    }
                }

                objects.Add(row);
            }

            return objects;
        }

        /// <summary>
        /// Example: " Pay-Rate (A/B). " becomes "payrate_a_b": trimmed, lower-cased, spaces and
        /// slashes to underscores, and dots, hyphens and brackets dropped.
        /// </summary>
        private static string CleanName(string value)
        {
            // Cleanup the name.
            value = value.Trim().ToLower();
            return value.Replace(' ', '_')
                .Replace('/', '_')
                .Replace(".", string.Empty)
                .Replace("-", string.Empty)
                .Replace("(", string.Empty)
                .Replace(")", string.Empty);
        }

        /// <summary>
        /// Decodes the bytes as ASCII and ensures a leading '&lt;'. For example, the bytes of "abc"
        /// give "&lt;abc", "&lt;abc" stays as it is, and blank text is returned unchanged.
        /// </summary>
        private static string GetByteValue(byte[] value)
        {
            var byteToString = Encoding.ASCII.GetString(value);
            if (string.IsNullOrWhiteSpace(byteToString))
                return byteToString;

            // Handle if value already begins with a '<' special char
            return (byteToString[0] == '<') ? byteToString : '<' + byteToString;
        }

        /// <summary>
        /// Lower-case names, compared against the already lower-cased column name.
        /// </summary>
        private readonly IList m_SkipColumns = new List<string>
        {
            "enterprise_id",
            "practice_id",
            "created_by",
            "create_timestamp",
            "modified_by",
            "modify_timestamp",
            "row_timestamp"
        };

        private readonly string m_FieldName;
        private readonly string m_FieldValue;
        private readonly bool m_IsByteValue;
    }
}
