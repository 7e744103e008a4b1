' Fills the shared matCache array, slot by CacheIndex, with everything each cache entry needs
' before any data is read: the table or join, the column list, a timer increment, a starting
' timestamp, a cache ID and empty work arrays. Twenty entries use iCacheType 1, each pulling a
' fixed column list from one table; some tables are split across several entries, each with its
' own iBase. Seven entries use iCacheType 0, carry their own order-by text and, for two of them, a
' where clause, and are built over joins. A few aiFormat slots get non-default FormatCopy codes by
' index, and the sColumns text must be kept in step with those indexes. InitWhere is called only
' after every slot is configured.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports VB = Microsoft.VisualBasic

Partial Public Class MITAREXApp

	''' <summary>
	''' Writes straight into existing matCache slots, so matCache must already be dimensioned to
	''' cover every CacheIndex used here, or the first out-of-range index throws. Each ReDim below
	''' runs without Preserve and reallocates the arrays, so calling InitApp a second time drops any
	''' rows already held in asRaw or avProcessed. It also resets every timestamp and timer,
	''' returning all 27 configured entries to the same starting state.
	''' </summary>
	Public Sub InitApp()

		' Scratch text reused for one column list after another. Every block that uses it starts
		' with a plain assignment before any appends, so no text from the previous entry carries
		' into the next one.
		Dim sColumns As String


		' Each of the fourteen practice-table entries follows this exact shape and differs only in
		' table, iBase, cache ID and the upper bound of aiFormat. asRaw(1, 1) and avProcessed(1)
		' are small arrays indexed 0..1 on each axis, so any earlier contents are discarded. The
		' iCacheType 1 entries are the only ones given an avProcessed array and an iBase in this
		' method.
		With matCache(CacheIndex.PRACTICE_MSTR)
			.sTable = "practice_budget"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' All fourteen practice entries use 305. The user entries use 600, the scheduler
			' entries 900, the enterprise entry 30000, and the list lookups 60, 70 or 300. Only
			' the number is set here; how it is measured is not part of this method.
			.iTimerInc = 305
			.iBase = mmBasePracBudgetPref
			.iCacheType = 1
			' Thirteen practice entries, from PRACTICE_MSTR through PRACTICE_MISC6, share
			' mmCacheIDPracMstrPrefs. PRACTICE_TAX is the only practice entry with an ID of its
			' own.
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			' ReDim to 120 gives 121 slots, numbered 0 through 120, which is far more than the 22
			' columns listed later for this entry. The upper bound only has to reach the highest
			' aiFormat index that any code assigns. This method assigns no format for this entry.
			ReDim .aiFormat(120)
		End With
		' PRACTICE_MSTR_AS and PRACTICE_MSTR_AS2 read the same practice_as table. Its columns are
		' split between the two lists set further down, and each half is kept apart by its own
		' iBase, mmBasePracASPref or mmBasePracASPref2.
		With matCache(CacheIndex.PRACTICE_MSTR_AS)
			.sTable = "practice_as"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracASPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_MSTR_AS2)
			.sTable = "practice_as"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracASPref2
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		' Reads the practice table itself rather than a practice_* side table, yet still shares
		' the practice cache ID with its neighbours.
		With matCache(CacheIndex.PRACTICE_MSTR_ENTERPRISE)
			.sTable = "practice"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracticePref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		' This entry's upper bound of 122 is the largest in the method. It stays well above the
		' number of statement and form columns assigned to it later.
		With matCache(CacheIndex.PRACTICE_FORMSTMT)
			.sTable = "practice_forms"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracFormsPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(122)
		End With
		With matCache(CacheIndex.PRACTICE_UD)
			.sTable = "practice_ud"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracUDPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(70)
		End With
		With matCache(CacheIndex.PRACTICE_ALERTS)
			.sTable = "practice_alerts"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracAlertsPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_TASKS)
			.sTable = "practice_tasks"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracTasksPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_DEFAULTS)
			.sTable = "practice_defaults"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracDefaultsPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(52)
		End With
		' Four entries read practice_misc: PRACTICE_MISC, MISC2, MISC5 and MISC6. They pair with
		' bases mmBasePracMiscPref, Pref2, Pref3 and Pref4, in that order. The entry names and
		' base names do not share a numbering, so match them by the assignments here and not by
		' suffix.
		With matCache(CacheIndex.PRACTICE_MISC)
			.sTable = "practice_misc"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracMiscPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_MISC2)
			.sTable = "practice_misc"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracMiscPref2
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_MISC5)
			.sTable = "practice_misc"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracMiscPref3
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With
		With matCache(CacheIndex.PRACTICE_MISC6)
			.sTable = "practice_misc"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracMiscPref4
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With

		' Same table-backed shape as the practice entries above, but with mmCacheIDPracTaxPrefs
		' instead of the shared practice cache ID.
		With matCache(CacheIndex.PRACTICE_TAX)
			.sTable = "practice_tax"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 305
			.iBase = mmBasePracTaxPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDPracTaxPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(50)
		End With

		' USER_PREF and USER_BASEPREF both read epm_user_pref, with separate bases and separate
		' cache IDs. USER_PREF's cache ID, mmCacheIDUserPrefs, is also given to
		' WATCHLIST_DISPLAYPREF below, even though that entry reads a different table.
		With matCache(CacheIndex.USER_PREF)
			.sTable = "epm_user_pref"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 600
			.iBase = mmBaseUserPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDUserPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(53)
		End With
		With matCache(CacheIndex.USER_BASEPREF)
			.sTable = "epm_user_pref"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 600
			.iBase = mmBaseUserPref2
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDUserBasePrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			' An upper bound of 1 is just enough for the single format assigned later at index 1.
			ReDim .aiFormat(1)
		End With
		With matCache(CacheIndex.WATCHLIST_DISPLAYPREF)
			.sTable = "user_wl_mgr_display_prefs"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 600
			.iBase = mmBaseUserWLMgrDisplayPrefs
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDUserPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(53)
		End With

		' The two scheduler entries use 900 and each has its own cache ID. Both size aiFormat to 1
		' and receive no format overrides in this method, despite their long column lists.
		With matCache(CacheIndex.APPOINTMENT_SCHEDULER)
			.sTable = "as_prefs"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 900
			.iBase = mmBaseASPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDASPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(1)
		End With
		With matCache(CacheIndex.APPOINTMENT_SCHEDULER_TOOLTIP)
			.sTable = "as_tooltip_prefs"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 900
			.iBase = mmBaseASTooltipPref
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDASTooltipPrefs
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(1)
		End With

		' The increment of 30000 is by far the largest of any entry. aiFormat is sized to 121 so
		' that the override at index 119, assigned further down, fits.
		With matCache(CacheIndex.ENTERPRISE_MSTR)
			.sTable = "enterprise_prefs"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 30000
			.iBase = mmBaseEnterprise
			.iCacheType = 1
			.iCacheID = PrefCacheID.mmCacheIDEnterprise
			ReDim .asRaw(1, 1)
			ReDim .avProcessed(1)
			ReDim .aiFormat(121)
		End With

		' The PRACTICE_MSTR list contains budget_min_month_pay twice, at positions 4 and 16
		' counting from 1. Because formats are addressed by index, removing either copy shifts the
		' position of every column after it. Each fragment ends in a comma and a space so the next
		' append joins cleanly. The trailing blanks after the last name are harmless in a select
		' list.
		sColumns = "budget_letter_first_id, budget_letter_normal_id, budget_letter_final_id, "
		sColumns &= "budget_min_month_pay, budget_down_pay_reqd_ind, budget_prelist, "
		sColumns &= "budget_prelist_letter1_id, budget_def_agency_id, grace_period_days, print_lead_days, "
		sColumns &= "budget_def_type, budget_min_percent_pay, budget_min_interval, budget_max_months, budget_letter_ind, "
		sColumns &= "budget_min_month_pay, budget_letter_defunct_id, budget_letter_missed_id, budget_letter_underpay_id,  "
		sColumns &= "budget_days_till_defunct, budget_days_till_term, budget_dunning_mstr_id    "
		matCache(CacheIndex.PRACTICE_MSTR).sColumns = sColumns

		' The list for practice_as is divided across PRACTICE_MSTR_AS and PRACTICE_MSTR_AS2. A new
		' practice_as column has to go into one of the two, placed at the end if existing
		' positions must stay put. This first fragment ends with a bare comma and no space, which
		' SQL accepts.
		sColumns = "as_require_refer_ind, as_def_referring_ind, as_user_defined_one, as_user_defined_two,"
		sColumns &= "as_bad_debt_notify_ind, as_details_forward_ind, as_def_increment, "
		sColumns &= "as_conflict_appts_ind, as_conflict_catgs_ind, as_search_cat_ind, "
		sColumns &= "as_def_remind_form_id, as_print_remind_days, "
		sColumns &= "as_track_cancel_reason_ind, as_track_resched_reason_ind, "
		sColumns &= "as_retain_appt_ind, as_prompt_future_appts_ind, as_prompt_cancel_appts_ind, "
		sColumns &= "as_number_cancel_appts, "
		sColumns &= "as_prompt_comanaged_ind, as_prompt_recall_ind, as_require_rendering_ind, "
		sColumns &= "as_prompt_waitlist_ind, as_search_defer_admin_ind, as_checkin_future_appts_ind, "
		sColumns &= "as_require_ssn_ind, as_require_birth_date_ind, as_require_day_phone_ind, "
		sColumns &= "as_require_home_phone_ind, as_req_primary_care_phys_ind, "
		sColumns &= "as_allw_unlinked_pat_appts_ind, as_req_usr_def1_name_ind, as_req_usr_def1_name_alway_ind, "
		sColumns &= "as_req_usr_def2_name2_ind, as_req_usr_def2_name2_alwy_ind, as_print_multi_fee_tickets_ind, "
		sColumns &= "as_lock_appt_slot_ind, as_referring_ind, as_search_mult_loc_ind, "
		sColumns &= "as_req_race_ind, as_require_language_ind, as_require_religion_ind, as_require_church_ind, "
		sColumns &= "as_req_homeless_uds_ind, as_req_mig_wrkr_uds_ind, as_req_lang_bar_uds_ind, as_req_prim_cov_uds_ind,as_nearest_location_ind, "
		sColumns &= "as_rt_waitlist_processing_ind, as_minimum_appt_lead_time, as_med_nec_check_ind, as_req_con_pref_link_appt_ind, as_dis_rt_time_ind, "
		sColumns &= "as_require_ud1_ind, as_require_ud2_ind, as_require_ud3_ind, as_require_ud4_ind, as_require_ud5_ind, "
		sColumns &= "as_require_ud6_ind, as_require_ud7_ind, as_require_ud8_ind, as_require_ud9_ind, as_require_ud10_ind, as_interval_override_ind, "
		sColumns &= "as_req_gender_ind, as_req_pb_hsg_pr_cr_uds_ind, as_req_scl_hlth_ctr_uds_ind, as_check_future_appt_days, as_checkin_cancel_appts_ind, as_def_rend_from_pcp_ind,  "
		sColumns &= "as_conflict_override_ind, "
		sColumns &= "as_user_defined_3, as_user_defined_4, as_user_defined_5, as_user_defined_6, as_user_defined_7, as_user_defined_8,  "
		sColumns &= "as_req_usr_def3_ind, as_req_usr_def4_ind, as_req_usr_def5_ind, as_req_usr_def6_ind, as_req_usr_def7_ind, as_req_usr_def8_ind, "
		sColumns &= "as_req_usr_def3_alway_ind, as_req_usr_def4_alway_ind, as_req_usr_def5_alway_ind, as_req_usr_def6_alway_ind, as_req_usr_def7_alway_ind, as_req_usr_def8_alway_ind, "
		' as_req_race_ind also appeared three fragments earlier, so this list carries it twice.
		' Taking one out moves every later column up by one position.
		sColumns &= "as_req_race_ind, as_req_ethnicity_ind, as_req_tribal_affil_uds_ind, as_req_blood_quantum_uds_ind, as_req_veteran_status_uds_ind, as_req_comm_code_ind, "
		sColumns &= "as_req_ihs_el_sts_uds_ind, as_req_trib_class_uds_ind, as_req_decendancy_uds_ind, as_req_fam_info_uds_ind, as_require_pdp_ind, as_active_recall_plans_due_days"
		matCache(CacheIndex.PRACTICE_MSTR_AS).sColumns = sColumns

		' This list uses leading commas, so each appended fragment starts with a comma instead of
		' ending with one. When adding a fragment, keep that style, or the join produces a doubled
		' or missing comma.
		sColumns = "as_require_ud11_ind, as_require_ud12_ind, as_require_ud13_ind, as_require_ud14_ind, as_prompt_enc_auth_ind, as_prompt_enc_auth_count, as_prompt_unit_auth_ind, as_prompt_unit_auth_count, as_prompt_maxamt_auth_ind, as_prompt_maxamt_auth_count , as_show_guidelines_ind, as_days_guidelines "
		sColumns &= " , as_require_cell_phone_ind, as_require_alt_phone_ind, as_require_email_address_ind "
		sColumns &= ", as_req_gender_identity_ind, as_req_sexual_orientation_ind, as_req_preferred_pronoun_ind, as_req_current_gender_ind "
		sColumns &= ", as_prompt_noshow_appts_ind,as_number_noshow_appts,as_prompt_noshow_withinmonths_ind,as_number_noshow_withinmonths,as_prompt_cancel_withinmonths_ind,as_number_cancel_withinmonths,as_group_appt_Ind "
		matCache(CacheIndex.PRACTICE_MSTR_AS2).sColumns = sColumns

		' The trailing null is a literal select item that takes the tenth slot without reading any
		' column of practice.
		sColumns = "practice_id, practice_name, "
		sColumns &= "address_line_1, address_line_2, city, state, zip, phone, country_id, null"
		matCache(CacheIndex.PRACTICE_MSTR_ENTERPRISE).sColumns = sColumns

		' Several fragments begin with a space; with the trailing space on the one before, this
		' gives two spaces, which SQL ignores. The only real requirement is a comma between every
		' pair of names and none after the last.
		sColumns = "stmt_break_type, stmt_min_amt_ind, stmt_min_amt, stmt_pat_only_ind, "
		sColumns &= "stmt_update_dates_ind, image_header_pos, image_id, "
		sColumns &= "stmt_aging_type, invoice_min_amt_ind, invoice_min_amt, "
		sColumns &= "invoice_bill_status, invoice_update_dates_ind, "
		sColumns &= "print_credit_card_ind, stmt_except_ind, stmt_credit_bal_ind, "
		sColumns &= "stmt_sort_order, fee_ticket_udf_1, fee_ticket_udf_2, ins_force_stmt_ind, "
		sColumns &= "stmt_hdr_offset1_top, stmt_hdr_offset1_left, stmt_hdr_offset2_top, "
		sColumns &= "stmt_hdr_offset2_left, stmt_hdr_offset3_top, stmt_hdr_offset3_left, "
		sColumns &= "stmt_print_credit_cards, stmt_type, stmt_gridline_ind, "
		sColumns &= "multi_fee_tick_diags_ind, latefee_perc_ind, latefee_perc, "
		sColumns &= "stmt_show_visit_nbr_ind, stmt_exclude_last_payment_ind, edi_addr_update_ind, "
		sColumns &= "stmt_show_practice_phone_ind, stmt_exclude_zerobal_enc_ind, "
		sColumns &= "check_payable_ind, address_ind, remit_ind, demand_ind, show_amt_ind, "
		sColumns &= "add_ind, return_add_ind, invoice_sort_order, stmt_exclude_void_charge_ind, "
		sColumns &= "invoice_gridline_ind, stmt_days_between_existing, stmt_days_between_new, "
		sColumns &= "fee_ticket_udf_3, fee_ticket_udf_3_name, use_event_img_ind, show_same_day_events_ind, "
		sColumns &= "stmt_remit_phone_ind, stmt_prefix_prac_ind, fee_ticket_hide_ssn_ind, fee_ticket_hide_footer_ind, "
		sColumns &= " stmt_outsource_ind, stmt_force_update_date_ind, stmt_count_min_dol_amt, stmt_count_min_perc_amt, "
		sColumns &= " appt_fee_ticket_details, enc_fee_ticket_details, stmt_order_by_name_ind, stmt_edi_upload_ind, "
		sColumns &= " stmt_edi_acct_id, stmt_edi_username, stmt_edi_practice_id, stmt_edi_password, stmt_show_full_name_ind, "
		sColumns &= "last_enc_diags_ind, stmt_min_to_amt, stmt_suppress_ssn_ind, header_first_page_only_ind, footer_last_page_only_ind, "
		sColumns &= "stmt_dunning_aging_type, disable_barcode_ind, stmt_font_size, stmt_bad_debt_ind, stmt_all_line_ind, "
		sColumns &= "apc_edi_upload_ind, edi_appointment_reminders "
		matCache(CacheIndex.PRACTICE_FORMSTMT).sColumns = sColumns

		' The ud_enc numbers are not in order: ud_practice_payer1 sits between ud_enc4 and
		' ud_enc5, and ud_charge_physcap sits after ud_enc16. Position in this string, not the
		' number in a name, decides the index a column occupies.
		sColumns = "ud_enc1, ud_enc2, ud_enc3, ud_enc4, "
		sColumns &= "ud_clinical1, ud_clinical2, ud_clinical3, ud_clinical4, "
		sColumns &= "ud_chart1, ud_chart2, ud_chart3, ud_chart4, "
		sColumns &= "ud_practice_payer1, ud_enc5, ud_enc6, ud_enc7, ud_enc8, "
		sColumns &= "ud_enc9, ud_enc10, ud_enc11, ud_enc12, "
		sColumns &= "ud_enc13, ud_enc14, ud_enc15, ud_enc16, ud_charge_physcap, "
		sColumns &= "ud_chart1_req_ind, ud_chart2_req_ind, ud_chart3_req_ind, "
		sColumns &= "ud_chart4_req_ind, ud_enc17, ud_enc18, ud_enc19, "
		sColumns &= "ud_enc20, ud_enc21, ud_enc22, ud_enc23, ud_enc24, "
		sColumns &= "ud_enc25, ud_enc26, ud_enc27, ud_enc28, ud_enc29, "
		sColumns &= "ud_enc30, ud_enc31, ud_enc32, ud_enc33, ud_enc34, "
		sColumns &= "ud_enc35, ud_enc36, ud_enc37, ud_enc38, ud_enc39, "
		sColumns &= "ud_enc40, ud_enc41, ud_enc42, ud_enc43, ud_enc44, "
		sColumns &= "ud_enc45, ud_enc46, ud_enc47, ud_enc48, ud_enc49, "
		sColumns &= "ud_enc50, ud_enc51, ud_enc52, ud_enc53, ud_enc54, "
		sColumns &= "ud_billing_collections1, ud_billing_collections2, "
		sColumns &= "ud_billing_collections3, ud_billing_collections4, "
		sColumns &= "ud_pat_prov1, ud_pat_prov2, ud_pat_prov3, ud_pat_prov4, "
		sColumns &= "ud_pat_prov5, ud_pat_prov6, ud_pat_prov7, ud_pat_prov8, "
		sColumns &= "ud_pat_prov9, ud_pat_prov10, ud_pat_prov11, ud_pat_prov12, "
		sColumns &= "ud_chart5, ud_chart6, ud_chart7, ud_chart8, "
		sColumns &= "ud_chart5_req_ind, ud_chart6_req_ind, ud_chart7_req_ind, ud_chart8_req_ind "
		matCache(CacheIndex.PRACTICE_UD).sColumns = sColumns

		' The final fragment has blanks around its first comma. These do not change the list,
		' which ends with alerts_pn_issued_ind and no trailing comma.
		sColumns = "alerts_paccount_ind, alerts_pchart_ind, alerts_penc_ind, "
		sColumns &= "alerts_psysexpired_ind, alerts_psyscoman_ind, alerts_aaccount_ind, "
		sColumns &= "alerts_arespchart_ind, alerts_arespvisit_ind, alerts_asysbaddebt_ind, "
		sColumns &= "alerts_mcscheduling_ind, alerts_mcchargeentry_ind, alerts_showcontinuous_ind, "
		sColumns &= "alerts_ptask_ind, alerts_atask_ind, alerts_refschedsysalerts_ind, alerts_psyspendingcharges_ind, "
		sColumns &= "alerts_aunapppmts_ind, alerts_vunapppmts_ind, alerts_payercheckin_ind, alerts_payercheckout_ind, alerts_outsource_ind, alerts_pappt_ind, alerts_pat_balance_ind,  "
		sColumns &= " alerts_open_cases_ind , alerts_pn_days, alerts_pn_issued_ind  "
		matCache(CacheIndex.PRACTICE_ALERTS).sColumns = sColumns

		sColumns = "require_subject_ind, require_details_ind, require_status_ind, "
		sColumns &= "require_priority_ind, require_assigned_ind, require_comp_date_ind, "
		sColumns &= "require_comp_reason_ind, require_comp_by_ind, default_comp_by_ind, default_comp_date_ind, "
		sColumns &= "require_start_date_ind, no_past_comp_date_ind, no_modification_comp_date_ind, no_modification_comp_user_ind, skip_claim_edit_task_ind, "
		sColumns &= "require_follow_up_date_ind, require_expiration_date_ind, require_sub_group1_ind, require_sub_group2_ind "
		matCache(CacheIndex.PRACTICE_TASKS).sColumns = sColumns

		' def_pay_acct and def_adj_acct are selected twice, at positions 1 and 2 and again at 11
		' and 12. A null literal holds position 23, counting from 1. Removing or moving any of
		' these shifts every column that follows it.
		sColumns = "def_pay_acct, def_adj_acct, def_vis2acct_debit, def_vis2acct_credit, "
		sColumns &= "def_app_enc_credit_tran, def_app_enc_debit_tran, def_app_acct_credit_tran, "
		sColumns &= "def_app_acct_debit_tran,"
		sColumns &= "def_pay_tran, def_adj_tran, def_pay_acct, def_adj_acct, "
		sColumns &= "def_pat_type, def_item_bill_msg, def_item_bill_info, "
		sColumns &= "def_guar_self_ind, def_assign_benefits_ind, def_release_of_info, def_area_code, "
		sColumns &= "def_req_mr_nbr, def_void_charge_tran, def_stmt_body, null, "
		sColumns &= "def_enc_details_ind, def_enc_ins_ind, def_enc_diags_ind, "
		sColumns &= "def_spread_type, def_stmt_msg, def_prac_start_time, def_prac_end_time, "
		sColumns &= "def_enc_prompt_rendering_ind, def_city_search_ind, def_enc_prompt_referring_ind, def_spread_type_third_party, "
		sColumns &= "def_pat_type_req_ind, def_billable_ind, def_clinical_ind, def_optical_ind, def_shw_ln_itms_pmt_ent_ind, "
		sColumns &= "utilize_credit_as_pay_ind, def_excl_expired_pat_ind, def_pat_pay_tran, def_visa_tran, def_mastercard_tran, "
		sColumns &= "def_aexpress_tran, def_discover_tran, def_debit_tran, def_echk_tran, def_nxmd_pay_tran, def_optik_pay_tran ,def_contract_amt_ind,def_transaction_notes_ind, "
		sColumns &= "def_item_billbottom_ind , def_bd_visa_tran ,def_bd_mstrcrd_tran, def_bd_aexpress_tran,  def_bd_discover_tran,  def_bd_check_tran, def_contract_allowed_amt_ind, def_pre_service_acct, def_epc_bad_debt"
		matCache(CacheIndex.PRACTICE_DEFAULTS).sColumns = sColumns

		' PRACTICE_MISC includes a 'not_used' string literal and starts the four-way split of
		' practice_misc. As with the other lists, a literal keeps its slot, so the columns after
		' it do not move.
		sColumns = "remit_to, print_lead_days, bad_debt_credit, bad_debt_debit, "
		sColumns &= "text_header_pos, diagnosis_code_lib_id, grace_period_days, "
		sColumns &= "auto_close_ind, assign_benefits_msg, current_closing_date, "
		sColumns &= "sim_carryover_ind, batch_group_ind, claim_print_lib_id, enc_require_super_ind, "
		sColumns &= "item_bill_mod_ind, sim_carryover_eff_date, "
		sColumns &= "enc_admitting_ind, enc_consult1_ind, enc_consult2_ind,"
		sColumns &= "sim_view_component_ind, ss_dup_chk_ind, lbs_dup_chk_ind, "
		sColumns &= "auto_asgn_resp_ind, auto_item_bill_ind, logout_minutes, allow_future_chg_ind, "
		sColumns &= "report_line_wrapping_ind, export_delim, export_text_qual, "
		sColumns &= "service_item_lib_id, bill_hold_ind, bill_hold_days,"
		sColumns &= "ub_typeofbill_pos1, ub_typeofbill_pos2, ub_typeofbill_pos3, mod_rendering_ind, "
		sColumns &= "item_bill_mode, mrkt_plan_reqd_ind, enc_require_refer_ind, enc_require_rendering_ind, "
		sColumns &= "superbill_body_image_id, "
		sColumns &= "chg_midlevel_ind, chg_midlevelsource_ind, chg_ref_provider_ind, "
		sColumns &= "dunning_mstr_id, enc_supervisor_ind, ssn_allow_alphanum_ind, "
		sColumns &= "chg_primary_diag_ind, prac_level_ins_ind, elig_ref_ind, def_referring_ind, "
		sColumns &= "external_mpi_ind, patient_reason_code_lib_id, payer_reason_code_lib_id, chg_flag_for_rebill_ind, enc_req_facility_always_ind, min_override_closing_date, 'not_used', sim_exception_id, "
		sColumns &= "chg_batchinfo_ind, sup_zerobal_item_bill_ind, af_zero_bal_transentry_ind, ub_admission_source, enc_require_facility_id_ind , patient_status_ind, "
		sColumns &= "custom_statusbar_text, in_progress_ind, chg_void_with_trans_ind, supp_zero_claims_ind, patient_status_require_ind, reason_code_onthefly_ind, reason_patient_adj_trans, reason_payer_adj_trans, claim_edit_library_id, "
		sColumns &= "chart_require_ssn_ind, chart_require_birth_date_ind, chart_require_day_phone_ind, chart_require_home_phone_ind, chart_require_pcp_ind, exclude_ssn, medical_necessity_state, enc_payer_copay_ind, "
		sColumns &= "minimize_seconds, pwd_prompt_restore_ind, dental_fields_displayed_ind, enc_ref_free_text_ind, chg_ref_free_text_ind, mammo_logic_ind, allow_multi_surfaces_ind, fqhc_enc_ind, show_selfpay_bill_ind, bulk_rebill_prompt_ind, outsource_ind, "
		sColumns &= "chrt_req_race_ind, chart_require_language_ind, chart_require_religion_ind, chart_require_church_ind, emr_detail_override_ind, person_lookup_search_by "
		matCache(CacheIndex.PRACTICE_MISC).sColumns = sColumns
		' Counted from 1, index 9 falls on assign_benefits_msg: remit_to, print_lead_days,
		' bad_debt_credit, bad_debt_debit, text_header_pos, diagnosis_code_lib_id,
		' grace_period_days, auto_close_ind, then assign_benefits_msg. Inserting a column ahead of
		' it would put the long-text format on a different column.
		matCache(CacheIndex.PRACTICE_MISC).aiFormat(9) = FormatCopy.mmFormatLongText

		' The three empty-string literals ('') in this list each hold a slot without reading data.
		' chrt_req_race_ind appears both here and in PRACTICE_MISC, because each entry builds its
		' own select list over practice_misc.
		sColumns = "chrt_req_homeless_uds_ind, chrt_req_mig_wrkr_uds_ind, chrt_req_lang_bar_uds_ind, chrt_req_prim_cov_uds_ind, purch_svc_ind, "
		sColumns &= "claims_never_bundle_ind, disable_diag_break_ind, disp_contact_pref_ind, req_contact_pref_ind, '', mod_referring_ind, "
		sColumns &= "acct_source_bad_debt_ind, pat_pay_bad_debt_ind, '', pat_pay_desc_ind, sliding_fee_ins_ind, sliding_fee_zero_bal_ind, "
		sColumns &= "chart_require_ud1_ind, chart_require_ud2_ind, chart_require_ud3_ind, chart_require_ud4_ind, chart_require_ud5_ind, "
		sColumns &= "chart_require_ud6_ind, chart_require_ud7_ind, chart_require_ud8_ind, chart_require_ud9_ind, chart_require_ud10_ind, "
		sColumns &= "diag_code_num_code, risk_adjusted_diags_ind, enable_case_man_ind, cm_allow_pyr_edit_ind, advisor_ar_days_col, exclude_ssn_all_ind, "
		sColumns &= "def_docuscan_agent, report_first_qtr, suppress_voided_charges_ind, suppress_trans_activity_ind, intrf_no_show_ind, use_epm_for_emr_sched_src_ind, "
		sColumns &= "copy_appt_detail_ind, overwrite_epm_narrative_ind, free_text_reason_codes_ind, use_ovrd_close_dt_auto_adj_ind, pat_pay_budget_ind, '', "
		sColumns &= "chg_def_prev_place_of_svc_ind, chg_max_ext_amt_ind, chg_max_ext_amt, bal_adj_ind, sliding_fee_verify_ovr_ind, settled_moved_up_ind, "
		sColumns &= "relat_require_dob_ind, relat_require_sex_ind, disp_l4ssn_on_pl_ind, check_dupe_payer_ind, "
		sColumns &= "chrt_req_pb_hs_prcr_uds_ind, chrt_req_scl_hl_ctr_uds_ind, et_visa_ind, et_mastercard_ind, et_aexpress_ind, et_discover_ind, et_debit_ind, et_echk_ind, et_savehist_ind, et_merchant_id, et_regkey_id, "
		sColumns &= "chg_derive_pos_enc_fac_ind, external_id, EMPI_url, override_ent_EMPI_ind, remove_charge_diag_ind, chg_allow_aadj_amt_ovr_ind, dflt_ref_frm_appt_ind , dflt_case_pat_type_id,  "
		sColumns &= "export_stock_id, batch_groupings_ind, chrt_req_race_ind, chrt_req_ethnicity_ind, chrt_req_tribal_affil_uds_ind, chrt_req_blood_quantum_uds_ind, chrt_req_vet_status_uds_ind , "
		sColumns &= "chrt_req_comm_code_ind, enable_task_af_ind, report_practice_title_show,bh_billing_lib_id,non_coord_sim_lib_id, delete_refiled_paq_entry_ind, relat_req_address_ind, relat_req_city_ind, relat_req_state_ind, relat_req_zip_ind, show_same_day_encs_ind, "
		sColumns &= "cob_balance_warn_ind, display_pop_ind, et_part_credit_ind, pat_proc_act_lck_enc_ind, bill_enc_diags_ind, force_exist_payer_ind, chrt_req_head_household_ind, disc_source_trans_bal_ind "
		matCache(CacheIndex.PRACTICE_MISC2).sColumns = sColumns

		' From the fragment that adds req_num_of_pmt_ind onward, this list switches to leading
		' commas. The fragment just before that one therefore ends without a comma, so the style
		' must match wherever a fragment is inserted.
		sColumns = "chrt_req_ihs_el_sts_uds_ind, chrt_req_trib_class_uds_ind, chrt_req_decendancy_uds_ind, chrt_req_fam_info_uds_ind, set_enc_dt_billable_dt_ind, confirm_ins_ind, "
		sColumns &= "emr_manual_charge_process_ind, ext_manual_charge_process_ind, chg_entry_enc_limit, enc_require_homeless_ind, slide_type, "
		sColumns &= "lg_rpt_bypass_ind, lg_rpt_bypass_floor, chart_require_pdp_ind, slide_less_than_min_ind, repos_hide_exp_ins_ind, payer_def_bad_debt_tran_code_ind, "
		sColumns &= "chart_require_ud11_ind, chart_require_ud12_ind, chart_require_ud13_ind, chart_require_ud14_ind, req_dob_sex_for_guarantor, era_settled_moved_up_ind, phonetic_search_ind, cc_process_ind, "
		sColumns &= "et_swipe_mid, et_non_swipe_mid, et_terminal_id, et_store_id, cc_vendor_id, rpt_tp_sec_rpt_menu_only_ind, incl_ics_annotations_ind, def_enc_in_progress_ind, suf_pre_fixes_ind,convert_in_progress_ind,enc_in_progress_ind,inprogress_budget_plan_ind, "
		sColumns &= "inprogress_enc_statements_ind, adv_patient_resp_code, recur_rental_billing_ind, allow_discounts_ind, eligref_send_sec_ter_ins_ind, allow_EHR_trigger_on_lock_ind, ndc_lib_id, include_pend_appr_ind, rpt_pref_loc_lim_prompt_ind, "
		sColumns &= "elig_ref_service_codes_1, elig_ref_service_codes_2, elig_ref_service_codes_3,birth_mothers_name_ind, redirect_report_srv_ind, redirect_report_srv_days, ac_audit_lib_id, def_convert_in_prog_ind, anes_modifiers_lib_id, enc_linkedto_fin_info, enc_linkedto_benefit_info, eligibility_profile_lib_id, claim_status_profile_lib_id "
		sColumns &= ",req_num_of_pmt_ind "
		sColumns &= ",notification_pref_ind , def_notification_pref_ind "
		sColumns &= ",chrt_req_alt_phone_ind, chrt_req_cell_phone_ind, chrt_req_email_ind, chrt_req_sec_hm_phone_ind, chg_addtl_provider_ind, prevent_bad_debt_ind "
		sColumns &= ", cob_balance_allowed_ind, cob_balance_billed_ind, single_base_unit_enc_ind, use_citrix_remoting, stop_recall_plan_ind, elig_submit_unattached_payers , Immunization_Pat_status_Ind, csc_lib_id  ,   exclude_enc_hist_ind, req_admit_discharge_time  "
		sColumns &= ", elig_integrated_ui , ack_enc_note_ind, manual_eob_ind, et_instmd_sso_pwd, save_on_file_ind, et_trnexp_merchant_id, et_trnexp_key_id, et_trnexp_hostedkey "
		sColumns &= ", chrt_req_gender_identity_ind, chrt_req_sexual_orientation_ind, chrt_req_preferred_pronoun_ind , contact_seq, calc_override_charge_ind, elig_appointment_scheduling_ind,  mrkt_plan_hide_ind "
		sColumns &= ", display_veteran_indicator_ind, display_Smoker_indicator_ind, cc_enable_autopay_ind, process_date_first_chgitm,include_suffix_in_lookups, enhanced_rpt_paging_ind, max_records_display "
		matCache(CacheIndex.PRACTICE_MISC5).sColumns = sColumns

		' The first fragment opens with a space and later fragments open with a comma, so each new
		' fragment here also needs a leading comma.
		sColumns = " enc_ordering_ind, chg_ordering_provider_ind, chrt_req_current_gender_ind, def_birth_sex_current_gender, era_dupe_chk_ind, unapp_pay_post_ind, pat_pay_enc_ind, institutional_billing_lib_id, ifpb_ind, ifpb_user, ifpb_location "
		sColumns &= ", ccbhc_enc_ind, history_dm_correction_pay_id, req_notific_pref_ind, make_notific_Prac_spec_ind, edi_lib_id, enable_program_ind,  enable_address_valid_ind, package_lib_id, enc_def_sys_time, epc_payment_perc_amt, cc_override_def_trans_code_ind  "
		sColumns &= ", enable_ngch_ind, enable_waystar_ind, waystar_reply_url "
		matCache(CacheIndex.PRACTICE_MISC6).sColumns = sColumns

		' Names are joined with commas and no spaces. The first fragment ends with a comma because
		' the next one starts directly with a name.
		sColumns = "apply_tx_by_line_ind,enable_tx_charges_ind,tax_rate_library_id,tx_exmpt_ind,tx_exmpt_lib_id,apply_tx_rx_status_ind,"
		sColumns &= "summarize_tx_by_line_ind,rollup_tx_on_corresp_ind,rollup_caption"
		matCache(CacheIndex.PRACTICE_TAX).sColumns = sColumns

		' USER_PREF builds its list by reading the field back and appending to it, not through
		' sColumns. The first line therefore has to be a plain assignment, because otherwise the
		' text from a previous InitApp call would be kept and extended.
		matCache(CacheIndex.USER_PREF).sColumns = "def_note_editor, session_settings_ind, toolbar_captions_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "enc_display, toolbar_tooltips_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "toolbar_background, alerts_showcontinuous_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "fee_ticket_preview_ind, fee_ticket_options_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "appt_lookup_limit, acct_lookup_limit, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "claim_lookup_limit, elig_lookup_limit, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "payer_lookup_limit, people_lookup_limit, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "enc_lookup_limit, letters_lookup_limit, mapi_logon_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "worklog_lookup_limit, advisor_logon_ind, advisor_change_practice_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "tasks_forecolor, tasks_sort_col, tasks_sort_order, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "mail_default_outlook_ind, quick_index_id, use_barcode_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "preview_image_ind, tasks_refresh_worklog_ind, formsv2pref_ind, waitlist_lookup_limit, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "show_my_batches_ind, active_batch_first_ind, batch_lookup_limit,use_windows_printer_only_ind, cache_ud_data_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "cache_patient_data_ind, suspend_app_sync_ind, default_doc_type_id, default_task_user_id, default_task_group_id,  "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "default_today_for_task_ind, viewer_fit_to_value, annotation_font, annotation_color, annotation_font_size,  "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "toolbar_annotation_1, toolbar_annotation_2, disable_signature_warning_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "multiple_viewer_ind, ics_emr_template_id, default_todo_category_id, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "auto_post_scan_ind, eob_redact_normal_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "expand_results_ind, default_print_annotations_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "default_print_notes_ind, default_watermark_text_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "use_pcp_on_chart_ind, retain_doctype_on_clear_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "spool_each_page_ind, print_page_notes_ind, default_watermark_text, single_click_signature_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "suspend_epm_emr_sync_ind, use_default_rendering_prov_ind,  single_patient_barcoding_ind, pad_mrn_barcode_ind, cache_ics_doc_types_ind, "
		' This fragment starts with a space and ends with a comma and no space. The next fragment
		' begins directly with a name, so the join stays valid.
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & " shw_act_rcl_ltrs_ind, user_merchant_id, user_regkey_id, disable_auto_batch_secure_ind, pt_lkup_crsr_MRN_ind,"
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "disable_annotation_save_ind, enable_blank_detect, blank_threshhold, lkup_crsr_start_fld, display_claim_img_ind, searchlist_refresh_ind, ics_signature_font, ics_signature_color, ics_signature_font_size, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "phonetic_search_ind, ics_new_search_ind, user_swipe_mid, user_non_swipe_mid, user_terminal_id, user_store_id, show_carve_out_batches_ind, def_dx_category_ind, icd_category_id,  enterprise_worklog_manager_ind, default_pref_tasks_ind, "
		matCache(CacheIndex.USER_PREF).sColumns = matCache(CacheIndex.USER_PREF).sColumns & "ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind, show_inactive_recall_plans_chk "
		' Counting the USER_PREF columns from 1, indexes 10 through 17 fall on appt_, acct_,
		' claim_, elig_, payer_, people_, enc_ and letters_lookup_limit. Index 19 falls on
		' worklog_lookup_limit. Each of these gets the integer format.
		matCache(CacheIndex.USER_PREF).aiFormat(10) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(11) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(12) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(13) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(14) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(15) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(16) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(17) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(19) = FormatCopy.mmFormatInt
		' Index 22 falls on tasks_forecolor, the first name in the fragment that adds the tasks
		' sort settings.
		matCache(CacheIndex.USER_PREF).aiFormat(22) = FormatCopy.mmFormatInt
		' Index 34 falls on batch_lookup_limit and index 46 on annotation_font_size.
		' waitlist_lookup_limit, at position 31, has no entry, so it keeps whatever code
		' aiFormat(31) already holds.
		matCache(CacheIndex.USER_PREF).aiFormat(34) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_PREF).aiFormat(46) = FormatCopy.mmFormatInt

		' The format is set between the two string appends. This order is not needed, because
		' aiFormat and sColumns are separate fields. Index 1 lines up with
		' ServiceItem_lookup_limit, the first name in the list.
		matCache(CacheIndex.USER_BASEPREF).sColumns = " ServiceItem_lookup_limit,"
		matCache(CacheIndex.USER_BASEPREF).aiFormat(1) = FormatCopy.mmFormatInt
		matCache(CacheIndex.USER_BASEPREF).sColumns = matCache(CacheIndex.USER_BASEPREF).sColumns & " auto_launch_image_batch_ind  "

		' The long last fragment carries most of the *_chk names as one literal. Its blanks before
		' commas do not change the list, which ends with practice_name_chk and no trailing comma.
		sColumns = "financial_class_display_ind, appt_date_display_ind, primary_payer_display_ind, "
		sColumns &= "rendering_display_ind, referring_display_ind, location_display_ind, "
		sColumns &= "acct_bal_display_ind, enc_bal_display_ind, enc_ins_bal_display_ind, enc_pat_pay_display_ind, "
		sColumns &= " cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, "
		sColumns &= " task_value_chk, acct_aging_days_chk, aging_date_chk, guar_aging_days_chk, pat_pay_chk , print_stmt_aging_days_chk, document_type_chk, event_chk, priv_notice_reason_chk, pat_status_chk, pre_sched_days_chk, reject_code_chk, party_pay_chk, category_code_chk, status_code_chk, claims_aging_days_chk, cob_order_chk, financial_class_chk, payer_chk, enc_aging_days_chk, ins_aging_days_chk, claim_status_message_chk,  modifier_chk, reason_code_chk, sim_chk, sim_dept_chk, invoice_aging_days_chk, enc_status_chk , waitlist_avail_start_date_chk, waitlist_avail_start_time_chk, waitlist_avail_end_time_chk, waitlist_status_chk, high_priority_waitlist_chk, stmt_counter_chk, elig_response_sts_chk , days_until_appt_chk , days_since_elig_check_chk , encounters_left_chk,  interface_name_chk, rsn_code_resp_payer_chk, rsn_code_subgrp_chk , approval_amt_chk, approver_1_chk , approver_1_status_chk,  approver_1_queue_chk, approver_2_chk, approver_2_status_chk, approver_2_queue_chk, approver_3_chk,  approver_3_status_chk, approver_3_queue_chk, approver_4_chk, approver_4_status_chk, approver_4_queue_chk, approver_5_chk, approver_5_status_chk, approver_5_queue_chk, approver_6_chk , approver_6_status_chk, approver_6_queue_chk,  approver_7_chk, approver_7_status_chk, approver_7_queue_chk, approver_8_chk, approver_8_status_chk, approver_8_queue_chk, approver_9_chk, approver_9_status_chk, approver_9_queue_chk,  approver_10_chk, approver_10_status_chk,  approver_10_queue_chk, task_subgrouping1_chk, task_subrouping2_chk , last_patient_pay_date_chk, enc_charges_chk, practice_id_chk, practice_name_chk "
		matCache(CacheIndex.WATCHLIST_DISPLAYPREF).sColumns = sColumns

		' One literal holds the whole enterprise column list. It includes clinic_rate_site_ind
		' twice, so removing either copy changes the position of every column after it.
		matCache(CacheIndex.ENTERPRISE_MSTR).sColumns = "max_chart_notes_bytes, external_id_ind, external_id_description, provider_subgrouping1, provider_subgrouping2, NYHCRA_ind, clinic_rate_site_ind, ud_demo1, ud_demo2, ud_demo3, ud_demo4, require_ud_demo1_ind, require_ud_demo2_ind, require_ud_demo3_ind, require_ud_demo4_ind, require_ud_demo1_chart_ind, require_ud_demo2_chart_ind, require_ud_demo3_chart_ind, require_ud_demo4_chart_ind, practice_payers_ind, practice_providers_ind, practice_facility_ind, stored_proc_path, stored_proc_display, EMR_manual_charge_process_ind, save_chart_note_ind, archive_claim_files_ind, rvu1, rvu2, rvu3, rvu4, third_millenium_file_ind, archive_statements_ind, archive_era_files_ind, location_subgrouping1, location_subgrouping2, self_pay_description, ext_manual_charge_process_ind, payer_subgrouping1, payer_subgrouping2, archive_ack_files_ind, tasks_claim_edits_ind, tasks_bill_proc_ind, ics_impersonate_ind,ics_impersonate_user,ics_impersonate_domain,ics_impersonate_password,ics_enable_cat_ind, ics_max_search_results,ics_storage_path, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, require_ud_demo5_ind, require_ud_demo6_ind, require_ud_demo7_ind, require_ud_demo8_ind, require_ud_demo9_ind, require_ud_demo10_ind, require_ud_demo5_chart_ind, require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind, require_ud_demo9_chart_ind, require_ud_demo10_chart_ind, entity_ind, write_EPM_info_to_XML_ind, clinic_rate_site_ind, archive_277_files_ind,ics_remote_scanning_ind, ud_demographic1, ud_demographic2, ud_demographic3, ud_demographic4, require_ud_demographic1_ind, require_ud_demographic2_ind, require_ud_demographic3_ind, require_ud_demographic4_ind, enterprise_patient_alert_ind,compress_image_ind, uds_field_ind, intrf_reorder_charges_ind, req_homeless_uds_ind, req_mig_wrkr_uds_ind, req_lang_bar_uds_ind, req_prim_cov_uds_ind, location_mstr_caption, ics_chart_alert_ind, rvu5, rvu6, rvu7, rvu8,max_ocr_documents, lookup_ud_demo_nbr, ics_max_scanning_services, ics_max_dpi,enterprise_chart_ind, contract_subgrouping1, contract_subgrouping2, req_pub_hsng_pri_care_uds_ind, req_school_hlth_ctr_uds_ind, enterprise_pat_bal_alert_ind, multi_co_pay_ind,practice_quick_file_ind, external_id, EMPI_url, reason_code_subgrouping1, reason_code_subgrouping2, batch_groupings_ind, req_race_ind, req_ethnicity_ind, req_tribal_affiliation_uds_ind, req_blood_quantum_uds_ind, req_veteran_status_uds_ind, ics_printwatermark_ind, ics_watermark_text, ics_watermark_orientation, ics_watermark_fontsize, req_comm_code_ind, enterprise_case_ind, req_head_household_ind, req_ihs_el_sts_uds_ind, req_trib_class_uds_ind, req_decendancy_uds_ind, req_fam_info_uds_ind, ud_demo11, ud_demo12, ud_demo13, ud_demo14, require_ud_demo11_ind, require_ud_demo12_ind, require_ud_demo13_ind, require_ud_demo14_ind, ethnicity_show_general_ind, race_show_general_ind, ethnicity_show_UDS_ind, race_show_UDS_ind, require_ud_demo11_chart_ind, require_ud_demo12_chart_ind, require_ud_demo13_chart_ind, require_ud_demo14_chart_ind, cc_process_ind, cc_vendor_1_ind, cc_vendor_2_ind, cc_vendor_1_user_name, cc_vendor_1_pwd, cc_vendor_2_user_name, cc_vendor_2_pwd, cc_vendor_1_name, cc_vendor_2_name, adv_sim_mode_ind, defined_pricing1_name, defined_pricing2_name, pricing_region_selfpay_lib_id, pricing_region_lib_id, recur_rental_billing_ind, trans_batch_category_ind, trans_batch_category, task_subgrouping1, task_subgrouping2, diagnosis_subgrouping1, diagnosis_subgrouping2,birth_mothers_name_ind,ud_vendor_match1,ud_vendor_match2,ud_vendor_match3,ud_vendor_match4,ud_vendor_match5,ud_vendor_match6,ud_vendor_match7,ud_vendor_match8,ud_vendor_match9,ud_vendor_match10,def_lib_if_sIM_not_found_ind,req_eff_loc_pricing_reg_ind, arch_appointment_rem_ind, arch_budget_let_ind, arch_demand_acc_ind, arch_demand_enc_ind, arch_recall_let_ind , cc_vendor_3_name, cc_vendor_3_ind, req_Gender_Identity_ind, req_Sexual_Orientation_ind, req_Preferred_Pronoun_ind, gender_Identity_general_ind, sexual_Orientation_general_ind, preferred_Pronoun_general_ind, gender_Identity_UDS_ind, sexual_Orientation_UDS_ind, preferred_Pronoun_UDS_ind , archive_budgetstmt_ind, req_current_gender_ind, current_gender_general_ind, current_gender_UDS_ind, gender_details_ind, provider_credential_ind,current_gender_protected_ind,gender_identity_protected_ind,preferred_pronoun_protected_ind,sexual_orientation_protected_ind "
		' Counted from 1, index 1 falls on max_chart_notes_bytes, the first name in the literal.
		matCache(CacheIndex.ENTERPRISE_MSTR).aiFormat(1) = FormatCopy.mmFormatNullToZero
		' Index 119 fits only because aiFormat for this entry was sized to 121 earlier. A larger
		' index would need a larger ReDim bound.
		matCache(CacheIndex.ENTERPRISE_MSTR).aiFormat(119) = FormatCopy.mmFormatLongText

		' A null literal holds position 21, counting from 1, between as_event_chains_ind and
		' as_mo_ind. The trailing blanks after as_disp_sex_icon_ind end the list.
		sColumns = "as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time,"
		sColumns &= "as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id,"
		sColumns &= "as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_searchahead_appts,"
		sColumns &= "as_appointment_conf_ind, as_def_appt_status, as_kept_appts_ind, "
		sColumns &= "as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, "
		sColumns &= "as_checked_out_appts_ind, as_preferred_resources_ind, "
		sColumns &= "as_preferred_events_ind, as_event_chains_ind, null, as_mo_ind, as_tu_ind, "
		sColumns &= "as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, "
		sColumns &= "as_np_ind, as_nearest_location,as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, "
		sColumns &= "as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, as_disp_event_color_ind, as_refresh_lookup_ind, as_disp_sex_icon_ind   "
		matCache(CacheIndex.APPOINTMENT_SCHEDULER).sColumns = sColumns

		' The empty-string literal in the fourth fragment takes position 20, counting from 1,
		' between elig_process_status_ind and pat_birth_date_ind.
		sColumns = "appt_date_ind, appt_time_ind, appt_event_desc_ind, appt_event_duration_ind, appt_resources_ind, appt_details_ind, "
		sColumns &= "appt_user_defined_1_ind, appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, "
		sColumns &= "appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, appt_modified_by_ind, acct_self_pay_balance_ind, "
		sColumns &= "authorization_required_ind, bad_debt_alert_ind, elig_process_status_ind, '', pat_birth_date_ind, "
		sColumns &= "pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind , pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, "
		sColumns &= "pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, pat_demo_client_def_4_ind, pat_email_address_ind, "
		sColumns &= "pat_employer_ind, pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, pat_primary_insurance_ind, pat_secondary_insurance_ind, "
		sColumns &= "pat_tertiary_insurance_ind, case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, pat_client_defined_3_ind, "
		sColumns &= "pat_client_defined_4_ind, pat_client_defined_5_ind, pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, "
		sColumns &= "pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, uds_mig_worker_status_ind, uds_language_barrier_ind, "
		sColumns &= "uds_prim_med_coverage_ind, uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, uds_fam_size_inc_eff_dt_ind, "
		sColumns &= "uds_fam_size_inc_exp_dt_ind, template_category_ind, template_location_ind, preference_order, display_tooltip_delay, "
		sColumns &= "pat_chart_ud_1_ind, pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, "
		sColumns &= "pat_chart_ud_5_ind, pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, "
		sColumns &= "uds_pub_house_prim_care_ind, uds_schl_bsd_hlth_cent_ind, appt_user_defined_3_ind, appt_user_defined_4_ind, "
		sColumns &= "appt_user_defined_5_ind, appt_user_defined_6_ind, appt_user_defined_7_ind, appt_user_defined_8_ind, "
		sColumns &= "ihs_el_sts_uds_ind, trib_class_uds_ind, decendancy_uds_ind, workflow_status_ind, elig_ref_copay_ind ,pat_portal_enrlmnt_sts_ind "
		matCache(CacheIndex.APPOINTMENT_SCHEDULER_TOOLTIP).sColumns = sColumns

		' This is the first of seven iCacheType 0 entries. Each one sets its column list inside
		' the With block, carries its own sOrderBy with the "Order by" keyword included, and
		' leaves iBase and avProcessed untouched. The cache ID is not shared with any other entry.
		With matCache(CacheIndex.TRAN_CODE_MSTR)
			.sTable = "tran_code_mstr"
			.sColumns = "description,type,source,tran_code_id,sign_type,allow_sign_override_ind,delete_ind,bad_debt_only_ind, discount_ind, in_progress_ind, contracted_payers_ind,not_payment_entry_ind, non_contracted_payers_ind, discount_app_none_ind, optical_transaction_ind "
			' Only this entry and LOCATIONS assign sWhere here, this one to vbNullString. The
			' other list entries leave sWhere as it was before InitApp ran.
			.sWhere = vbNullString
			.sOrderBy = "Order by description"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' At 60, this is the smallest increment in the method.
			.iTimerInc = 60
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDTranCodeMstr
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(1)
		End With
		' The two tables are named with a comma and no join condition is set here. provider_id is
		' prefixed with provider_practice_mstr so that it resolves to that table if both tables
		' carry the column.
		With matCache(CacheIndex.ATTENDING_PROVIDERS)
			.sTable = "provider_practice_mstr,provider_mstr"
			.sColumns = "description,provider_practice_mstr.provider_id"
			.sOrderBy = "Order by description"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 70
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDAttendingProviders
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(1)
		End With
		' Set up exactly like ATTENDING_PROVIDERS in every field this method touches, including
		' table, columns, order, increment and cache ID.
		With matCache(CacheIndex.ATTENDING_PROVIDERS_ALL)
			.sTable = "provider_practice_mstr,provider_mstr"
			.sColumns = "description,provider_practice_mstr.provider_id"
			.sOrderBy = "Order by description"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 70
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDAttendingProviders
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(1)
		End With
		' The aliases lpx and l are declared in sTable and used in sColumns, sWhere and sOrderBy.
		' Renaming one means changing all four strings together. sWhere, like sOrderBy, holds a
		' full clause with its own keyword.
		With matCache(CacheIndex.LOCATIONS)
			.sTable = "practice_location_xref lpx, location_mstr l "
			.sColumns = "l.location_name, l.location_id, l.place_of_service "
			.sWhere = "where lpx.location_id = l.location_id"
			.sOrderBy = "Order by l.location_name"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 300
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDLocations
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(1)
		End With
		' There are 13 select items, and l.zip appears twice, at positions 4 and 9. isnull
		' replaces a null ulp.seq_nbr with 9999, so that position 3 always has a value to sort on.
		With matCache(CacheIndex.SCHEDULING_LOCATIONS)
			.sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
			.sColumns = "l.location_name, l.location_id, isnull(ulp.seq_nbr, 9999),l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions,l.search_ahead_ind "
			' "Order by 3" sorts by the third select item, the isnull expression. For example,
			' locations with sequence values 1 and 2 come first, then any with a null sequence,
			' which sorts as 9999, and ties are ordered by location_name. Inserting a select item
			' before the third moves which expression this ordinal refers to.
			.sOrderBy = "Order by 3, location_name"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 300
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDSchedulingLocations
			ReDim .asRaw(1, 1)
			' An upper bound of 8 is enough for indexes 5 through 7. These are the only formats
			' this method sets for the entry; the other slots keep whatever the array already
			' holds.
			ReDim .aiFormat(8)
			.aiFormat(5) = FormatCopy.mmFormatFullAddress
			.aiFormat(6) = FormatCopy.mmFormatPhone
			.aiFormat(7) = FormatCopy.mmFormatLongText
		End With
		' Shares mmCacheIDLocations with LOCATIONS, but reads three tables and orders by seq_nbr,
		' a column that is not in its select list. location_name is not qualified with an alias,
		' unlike ulp.location_id and l.place_of_service.
		With matCache(CacheIndex.USER_LOCATIONS)
			.sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
			.sColumns = "location_name, ulp.location_id, l.place_of_service "
			.sOrderBy = "Order by seq_nbr"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 300
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDLocations
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(1)
		End With
		' Matches SCHEDULING_LOCATIONS in table, columns, order, increment and format overrides.
		' Only the cache ID, mmCacheIDPreferredSchedulingLocations, differs, so a column change
		' made to one of the two does not carry over to the other.
		With matCache(CacheIndex.PREFERRED_SCHEDULING_LOCATIONS)
			.sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
			.sColumns = "l.location_name, l.location_id, isnull(ulp.seq_nbr, 9999),l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions,l.search_ahead_ind "
			.sOrderBy = "Order by 3, location_name"
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.iTimerInc = 300
			.iCacheType = 0
			.iCacheID = PrefCacheID.mmCacheIDPreferredSchedulingLocations
			ReDim .asRaw(1, 1)
			ReDim .aiFormat(8)
			.aiFormat(5) = FormatCopy.mmFormatFullAddress
			.aiFormat(6) = FormatCopy.mmFormatPhone
			.aiFormat(7) = FormatCopy.mmFormatLongText
		End With

		' Runs only after all 27 entries have their tables, columns and timers in place. Whatever
		' InitWhere reads from matCache therefore already holds the values set above.
		InitWhere()

	End Sub
End Class
