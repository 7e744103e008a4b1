/*
 * Holds one row of the report_properties table through NPoco: a report's identity and type, its
 * title, header and footer layout, its print and number-format switches, its audit stamps and
 * serialized options. The properties carry no Column attributes, so each is matched to the column
 * with its own snake_case name. Changing a property's name or casing therefore changes the column
 * it reads and writes.
 */
using GalraNo.DomainModel;
using NPoco;
using System;

namespace GalraNo.DomainModel.Reporting
{
    [TableName("report_properties")]
    [PrimaryKey("report_id", AutoIncrement = false)]
    public class ReportProperties
    {
        /// <summary>
        /// The practice key is a string, while the report keys below are Guids.
        /// </summary>
        public string practice_id { get; set; }

        public Guid report_id { get; set; }

        public Guid report_type_id { get; set; }

        public string description { get; set; }

        public string report_name { get; set; }

        public int report_type { get; set; }

        public string main_title { get; set; }

        public int main_title_align { get; set; }

        public string main_title_filter { get; set; }

        public string report_title { get; set; }

        public int report_title_align { get; set; }

        public string report_title_filter { get; set; }

        public string sub_title { get; set; }

        public int sub_title_align { get; set; }

        public string sub_title_filter { get; set; }

        public string header_date_prepared_format { get; set; }

        public int header_date_prepared_align { get; set; }

        public string header_page_num_format { get; set; }

        public int header_page_num_align { get; set; }

        /// <summary>
        /// The _ind members are indicator flags stored as strings rather than bools, each paired
        /// where shown with an int alignment code.
        /// </summary>
        public string practice_name_ind { get; set; }

        public int practice_name_align { get; set; }

        public string practice_logo_ind { get; set; }

        public int practice_logo_align { get; set; }

        public string free_form { get; set; }

        public int free_form_align { get; set; }

        public string footer_date_prepared_format { get; set; }

        public int footer_date_prepared_align { get; set; }

        public string footer_page_num_format { get; set; }

        public int footer_page_num_align { get; set; }

        public int drill_type { get; set; }

        public int drill_column { get; set; }

        public int print_alignment { get; set; }

        public string enc_ind { get; set; }

        public string invoices_ind { get; set; }

        public int neg_num_format { get; set; }

        public string num_no_cents_ind { get; set; }

        public string num_no_zeros_ind { get; set; }

        public string print_landscape_ind { get; set; }

        public string self_pay_ind { get; set; }

        public string unposted_trans_ind { get; set; }

        public string unapplied_trans { get; set; }

        public string totals_only_ind { get; set; }

        public string report_total_desc { get; set; }

        public string sub_total_desc { get; set; }

        public string sub_total_count_ind { get; set; }

        public string always_print_header_ind { get; set; }

        public string always_print_footer_ind { get; set; }

        public string report_version { get; set; }

        public string accounts_ind { get; set; }

        public string budgets_ind { get; set; }

        public string line_wrapping_ind { get; set; }

        /// <summary>
        /// Defaults to the local clock time (DateTime.Now, not UTC) when the object is constructed,
        /// so a new record carries a creation stamp even if none is set; rows read from the table
        /// replace it with the stored value.
        /// </summary>
        private DateTime _createTimestamp = DateTime.Now;
        public DateTime create_timestamp
        {
            get
            {
                return _createTimestamp;
            }
            set
            {
                _createTimestamp = value;
            }
        }
        public int created_by { get; set; }

        /// <summary>
        /// Same construction-time default as the create stamp; nothing here refreshes it on later
        /// edits, so the caller must set it when saving changes.
        /// </summary>
        private DateTime _modifyTimestamp = DateTime.Now;
        public DateTime modify_timestamp
        {
            get
            {
                return _modifyTimestamp;
            }
            set
            {
                _modifyTimestamp = value;
            }
        }
        public int modified_by { get; set; }

        public int last_run_by_user_id { get; set; }

        /// <summary>
        /// Also starts at construction time, so an unsaved or never-run report still reports a
        /// last-run stamp rather than DateTime.MinValue.
        /// </summary>
        private DateTime _lastRunByTimestamp = DateTime.Now;
        public DateTime last_run_by_timestamp
        {
            get
            {
                return _lastRunByTimestamp;
            }
            set
            {
                _lastRunByTimestamp = value;
            }
        }

        public string double_space_ind { get; set; }

        public string print_rpt_def_ind { get; set; }

        public string KBM_reminder_ind { get; set; }

        /// <summary>
        /// Kept as one opaque string; any parsing into option objects happens outside this class.
        /// </summary>
        public string serialized_options { get; set; }

        public int memorized_report_version { get; set; }
    }
}
