/*
 * Turns a SqlDataReader into a non-generic IEnumerable.
 */
using System.Collections;
using System.Data.SqlClient;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
	public interface ISqlReaderConverter
	{
		IEnumerable ConvertReader(SqlDataReader reader);
	}
}
