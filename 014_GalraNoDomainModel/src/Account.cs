/*
 * Maps a row of the accounts table to an NPoco entity. Each row is scoped by enterprise, practice
 * and site strings and keyed by a Guid in acct_id. Audit columns come from BaseAudit, and
 * AccountFactory fills in only the three scope fields. Dates are held as strings and flags as
 * indicator strings, so any parsing or checking is left to callers.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement = false makes NPoco insert the AccountId value as given rather than expect the
    /// database to generate it. A new Account therefore needs its Guid set before insert, because
    /// one fresh from AccountFactory still holds Guid.Empty.
    /// </summary>
    [TableName("accounts")]
    [PrimaryKey("acct_id", AutoIncrement = false)]
    public class Account : BaseAudit
    {
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("site_id")]
        public string SiteId { get; set; }

        [Column("acct_id")]
        public Guid AccountId { get; set; }

        /// <summary>
        /// Nullable, so a NULL guar_id reads back as null rather than Guid.Empty.
        /// </summary>
        [Column("guar_id")]
        public Guid? GuarId { get; set; }

        [Column("guar_type")]
        public string GuarType { get; set; }

        [Column("print_stmt_ind")]
        public string PrintStatementIndicator { get; set; }

        [Column("print_invoice_ind")]
        public string PrintInvoiceIndicator { get; set; }

        [Column("last_stmt_date")]
        public string LastStatementDate { get; set; }

        [Column("last_budget_letter_date")]
        public string LastBudgetLetterDate { get; set; }

        [Column("last_invoice_date")]
        public string LastInvoiceDate { get; set; }

        [Column("budget_enabled_ind")]
        public string BudgetEnabledIndicator { get; set; }

        [Column("budget_date")]
        public string BudgetDate { get; set; }

        [Column("budget_due_date")]
        public string BudgetDueDate { get; set; }

        [Column("budget_cycle")]
        public string BudgetCycle { get; set; }

        /// <summary>
        /// Budget count and amount are nullable, so an unset budget is null rather than 0.
        /// </summary>
        [Column("budget_num_payments")]
        public int? BudgetNumPayments { get; set; }

        [Column("budget_payment_amt")]
        public decimal? BudgetPaymentAmount { get; set; }

        [Column("budget_delinquent_date")]
        public string BudgetDelinquentDate { get; set; }

        [Column("budget_termination_date")]
        public string BudgetTerminationDate { get; set; }

        /// <summary>
        /// The three day-of-month columns are nullable shorts; null means no day is stored.
        /// </summary>
        [Column("stmt_day_of_month")]
        public short? StatementDayofMonth { get; set; }

        [Column("budget_day_of_month")]
        public short? BudgetDayOfMonth { get; set; }

        [Column("invoice_day_of_month")]
        public short? InvoiceDayOfMonth { get; set; }

        [Column("status")]
        public string Status { get; set; }

        [Column("next_stmt_date")]
        public string NextStatementDate { get; set; }

        [Column("next_invoice_date")]
        public string NextInvoiceDate { get; set; }

        [Column("force_stmt_ind")]
        public string ForceStatementIndicator { get; set; }

        [Column("credit_rating")]
        public string CreditRating { get; set; }

        [Column("last_self_pay_date")]
        public string LastSelfPayDate { get; set; }

        [Column("suppress_dunning_msg_ind")]
        public string SuppressDunningMessageIndicator { get; set; }

        [Column("last_print_stmt_date")]
        public string LastPrintStatementDate { get; set; }

        [Column("outsource_exempt_ind")]
        public string OutsourceExemptIndicator { get; set; }

        /// <summary>
        /// Not nullable, so a new Account starts at 0.
        /// </summary>
        [Column("statement_counter")]
        public int StatementCounter { get; set; }

        [Column("send_coll_letter_ind")]
        public string SendCollectionLetterIndicator { get; set; }

        /// <summary>
        /// Nullable link to a collection letter; null when none is stored.
        /// </summary>
        [Column("collection_letter_id")]
        public Guid? CollectionLetterId { get; set; }

        [Column("last_nxmd_stmt_date")]
        public string LastNxmdStatementDate { get; set; }
    }
}
