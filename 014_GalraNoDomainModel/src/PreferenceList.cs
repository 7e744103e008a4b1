/*
 * Maps preference_list rows keyed by user id and preference id together, storing each value as a
 * string with audit fields.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("preference_list")]
    [PrimaryKey("user_id, preference_id")]
    public class PreferenceList: BaseAudit
    {
        [Column("user_id")]
        public int UserId { get; set; }

        [Column("preference_id")]
        public int PreferenceId { get; set; }

        [Column("preference_value")]
        public string PreferenceValue { get; set; }
    }
}
