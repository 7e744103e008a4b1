/*
 * Holds an enterprise id and name with a user id and delete_ind, exposed through IDeleteIndicator,
 * IUser and IEnterprise.
 */
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
	public class EnterpriseDto : IDeleteIndicator, IUser, IEnterprise
	{
        public string enterprise_id { get; set; }
        public string enterprise_name { get; set; }
        public int user_id { get; set; }
        public string delete_ind { get; set; }
    }
}
