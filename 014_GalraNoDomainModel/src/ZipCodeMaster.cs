/*
 * Carries a zip code with its city and state, mapped through NPoco to the zip, city and state
 * columns, extending BaseAudit.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    public class ZipCodeMaster : BaseAudit
    {
       
        [Column("zip")]
        public string ZipCode
        {
            get; set;
        }

        [Column("city")]
        public string City
        {
            get; set;
        }

        [Column("state")]
        public string State
        {
            get; set;
        }

    }
}
