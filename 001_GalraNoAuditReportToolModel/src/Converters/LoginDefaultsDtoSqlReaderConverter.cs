/*
 * Turns each row of a SQL result into a LoginDefaultsDto. A non-null item_value is parsed as JSON
 * into the object. The user and audit columns are then copied in, overriding any same-named values
 * from the JSON.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using GalraNo.AuditReportTool.Model.Dependencies;
using GalraNo.AuditReportTool.Model.Dto;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.Converters
{
    public class LoginDefaultsDtoSqlReaderConverter : ISqlReaderConverter
    {
        public IEnumerable ConvertReader(SqlDataReader reader)
        {
            var objects = new List<LoginDefaultsDto>();

            while (reader.Read())
            {
                LoginDefaultsDto loginDefaults;

                // A NULL item_value gives an object with default settings, but the columns below
                // are still filled in.
                if (reader["item_value"] == DBNull.Value)
                {
                    loginDefaults = new LoginDefaultsDto();
                }
                else
                {
                    loginDefaults = JsonConvert.DeserializeObject<LoginDefaultsDto>(reader["item_value"].ToString());
                }
                // Direct casts require these columns to be non-null int or datetime; any other
                // value throws InvalidCastException.
                loginDefaults.user_id = (int)reader["user_id"];
                loginDefaults.created_by = (int)reader["created_by"];
                loginDefaults.create_timestamp = (DateTime)reader["create_timestamp"];
                loginDefaults.modified_by = (int)reader["modified_by"];
                loginDefaults.modify_timestamp = (DateTime)reader["modify_timestamp"];

                objects.Add(loginDefaults);
            }

            return objects;
        }
    }
}
