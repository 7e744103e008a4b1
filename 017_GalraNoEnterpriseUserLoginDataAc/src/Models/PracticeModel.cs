/*
 * Row shape for a practice with its id, name and owning enterprise id, as listed by Practices().
 */
using NPoco;

namespace GalraNo.Enterprise.UserLoginDataAccess.Models
{
    public class PracticeModel
    {
        [Column("enterprise_id")] public string EnterpriseId { get; set; }

        [Column("practice_id")] public string PracticeId { get; set; }

        [Column("practice_name")] public string PracticeName { get; set; }
    }
}
