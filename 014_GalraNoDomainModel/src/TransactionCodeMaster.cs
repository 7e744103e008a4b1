/*
 * Maps tran_code_mstr rows keyed by a Guid, with audit fields from BaseAudit. Each row describes a
 * transaction code by type, source, description, sign handling and a set of string indicator
 * columns.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("tran_code_mstr")]
    [PrimaryKey("tran_code_id", AutoIncrement = false)]
    public class TransactionCodeMaster : BaseAudit
    {
        [Column("tran_code_id")]
        public System.Guid TransactionCodeId { get; set; }

        [Column("type")]
        public string Type { get; set; }

        [Column("source")]
        public string Source { get; set; }

        [Column("description")]
        public string Description { get; set; }

        /// <summary>
        /// SignType and AllowSignOverrideInd are stored separately, and this class neither applies
        /// nor checks them together.
        /// </summary>
        [Column("sign_type")]
        public string SignType { get; set; }

        [Column("allow_sign_override_ind")]
        public string AllowSignOverrideInd { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        /// <summary>
        /// Like every indicator here, this flag is raw text whose values are interpreted outside
        /// this class.
        /// </summary>
        [Column("bad_debt_only_ind")]
        public string BadDebtOnlyInd { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("optical_transaction_ind")]
        public string OpticalTransactionInd { get; set; }

        [Column("discount_ind")]
        public string DiscountInd { get; set; }

        [Column("not_payment_entry_ind")]
        public string NotPaymentEntryInd { get; set; }

        [Column("in_progress_ind")]
        public string InProgressInd { get; set; }

        /// <summary>
        /// Contracted and non-contracted payer indicators are two independent columns, so any
        /// combination of the two can be stored.
        /// </summary>
        [Column("contracted_payers_ind")]
        public string ContractedPayersInd { get; set; }

        [Column("non_contracted_payers_ind")]
        public string NonContractedPayersInd { get; set; }

        /// <summary>
        /// DiscountAppNoneInd is a column of its own beside DiscountInd, and no relation between
        /// them is enforced here.
        /// </summary>
        [Column("discount_app_none_ind")]
        public string DiscountAppNoneInd { get; set; }
    }
}
