/*
 * Maps rows of patient_status_mstr, each a status description for a practice keyed by a
 * caller-assigned Guid. The scheduling option, alerts flag, note and delete flag are all stored as
 * strings.
 */
using NPoco;
using PetaPoco;
using System;

namespace  GalraNo.DomainModel
{
    [TableName("patient_status_mstr")]
    [PrimaryKey("patient_status_id", AutoIncrement = false)]
    public class PatientStatusMaster : BaseAudit
    {
        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("patient_status_id")]
        public Guid PatientStatusId { get; set; }

        [Column("description")]
        public string Description { get; set; }  

        [Column("appt_sched_opt")]
        public string ApptSchedOpt { get; set; }
        
        /// <summary>
        /// The attribute, not the property name AltersIndicator, is what ties this to the
        /// alerts_ind column.
        /// </summary>
        [Column("alerts_ind")]
        public string AltersIndicator { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

    }
}
