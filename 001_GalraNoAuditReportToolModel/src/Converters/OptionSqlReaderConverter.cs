/*
 * Unpivots each result row into one Option per column. Each column that is not in the skip list
 * and is not a non-null id column becomes an Option named by the lower-cased column. Its value is
 * the trimmed text, with NULL giving an empty string. The location, user and provider ids read
 * from the row are then stamped onto that row's Options, so the output is a flat list of
 * name/value pairs grouped by row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dependencies;

namespace GalraNo.AuditReportTool.Model.Converters
{
    public class OptionSqlReaderConverter : ISqlReaderConverter
    {
        public IEnumerable ConvertReader(SqlDataReader reader)
        {
            var objects = new List<Option>();

            while (reader.Read())
            {
                Guid? locationId = null, providerId = null;
                int? userId = null;

                var tempOptions = new List<Option>();

                for (var i = 0; i < reader.FieldCount; ++i)
                {
                    var column = reader.GetName(i).ToLower();

                    if (m_SkipColumns.Contains(column))
                        continue;

                    // A NULL id column is not taken as an id; it falls through and is added as an
                    // Option with an empty value.
                    if (reader[column] != DBNull.Value)
                    {
                        if (column == "location_id")
                        {
                            locationId = (Guid) reader[column];
                            continue;
                        }

                        if (column == "user_id")
                        {
                            userId = (int) reader[column];
                            // A user_id of -1 is treated the same as no user.
                            if (userId == -1)
                                userId = null;
                            continue;
                        }

                        if (column == "provider_id")
                        {
                            providerId = (Guid) reader[column];
                            continue;
                        }
                    }

                    tempOptions.Add(new Option
                    {
                        Name = column,
                        Value = reader[column] != DBNull.Value ? reader[column].ToString().Trim() : string.Empty
                    });
                }

                // Ids are copied only when at least one is present, and all three are copied
                // together, so any absent id is written as null.
                if (userId.HasValue || providerId.HasValue || locationId.HasValue)
                {
                    foreach (Option option in tempOptions)
                    {
                        option.LocationId = locationId;
                        option.ProviderId = providerId;
                        option.UserId = userId;
                    }
                }

                objects.AddRange(tempOptions);
            }

            return objects;
        }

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
    }
}
