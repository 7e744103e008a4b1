/*
 * Handles three actions on the audit report form: removing the checked entries in the multi-delete
 * list from the filter selection in scope, saving the current filters as a memorized report, and
 * opening the memorized report list. Removal and saving work on the same shared arrays
 * (_selectedEnterprises, _selectedPractices, _selectedUsers, _selectedPersons,
 * _selectedEncounters). Removal hands the current selection to LoadFilterDataOnStack before
 * changing it, narrows dependent selections, then rewrites textboxes through UpdateFilterTextbox.
 * Saving serializes the arrays into a ReportFiltersDTO, and loading sets _selectedMemorizedReport
 * before LoadMemorizedReport runs.
 */
namespace GalraNo.AuditReportTool
{
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Linq;
	using System.Reflection;
	using System.Text;
	using System.Windows.Forms;

	using Controls;

	using GalraNo.AuditReportTool.Common;
	using GalraNo.AuditReportTool.Model.MemorizedReport;
	using GalraNo.AuditReportTool.Service;
	using GalraNo.Contract.Audit.Common;
	using GalraNo.Contract.Audit.Reporting;
	using GalraNo.Core.Logging;

	public partial class AuditReportToolForm : Form
	{
		/// <summary>
		/// Picks a branch by comparing the scoped textbox's control name, then removes each checked
		/// list item from that selection, matching on the ID text in SubItems[1]. Removals cascade:
		/// an enterprise takes its practices and recomputes users, a practice recomputes users, and
		/// a person takes its encounters with it.
		/// </summary>
		private void BtnDeleteMutliple_Click(object sender, EventArgs e)
		{
			// Display selector passed to UpdateFilterTextbox for the persons textbox.
			string GetPersonName(PersonResult m)
			{
				return m.Name;
			}

			try
			{
				// The field is reassigned here and later written through by reference, so each
				// branch rewrites whichever textbox is in scope.
				filterTextBox = scopedFilterTextbox;
				if (filterTextBox.Name == txtEnterprises.Name)
				{
					// Counts are taken before any removal, so dependent textboxes are rewritten
					// only if they held entries to begin with.
					var preSelctedPracticeCount = _selectedPractices == null ? 0 : (_selectedPractices ?? Enumerable.Empty<Practice>()).Count();
					var preSelctedUserlCount = _selectedUsers == null ? 0 : (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Count();
					// Called before the loop, so it receives the selection as it was before this
					// delete.
					LoadFilterDataOnStack(_selectedEnterprises, ref _listUndotxtEnterprises, ref _UndotxtEnterprises, ref txtEnterprisesStackCount);
					foreach (var item in lstvDeleteMultiple.CheckedItems)
					{
						// Snapshot taken before this item is removed, used below to find users who
						// were never tied to any selected enterprise.
						var _cachedEnterprise = _selectedEnterprises;
						_selectedEnterprises = _selectedEnterprises.Where(m => m.Id != ((ListViewItem)item).SubItems[1].Text).ToArray();
						lstvDeleteMultiple.Items.Remove((ListViewItem)item); if (_selectedPractices != null && _selectedPractices.Count() > 0)
						{
							// Drops practices whose EnterpriseId matches the removed enterprise's
							// ID.
							_selectedPractices = (_selectedPractices ?? Enumerable.Empty<Practice>()).Where(m => m.EnterpriseId != ((ListViewItem)item).SubItems[1].Text).ToArray();
						}if (_selectedUsers != null && _selectedUsers.Count() > 0)
						{
							// Users kept are those linked to no enterprise in the snapshot, plus
							// those linked to a practice still selected, plus those linked to an
							// enterprise still selected. Example: a user in E1 and E2 survives
							// removing E1 while E2 remains; a user only in E1, with no selected
							// practice, is dropped. The practice list can overlap the others,
							// hence Distinct below.
							var noEnterpriseSelectedUsers = (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Where(m => !m.EnterpriseIds.Any(x => _cachedEnterprise.Any(y => y.Id == x))).ToList();
							var enterpriseSelectedUsers = (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Where(m => m.EnterpriseIds.Any(x => _selectedEnterprises.Any(y => y.Id == x))).ToList();
							if (_selectedPractices != null)
							{
								var practiceSelectedUsers = (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Where(m => m.PracticeIds.Any(x => _selectedPractices.Any(y => y.Id == x))).ToList();
								noEnterpriseSelectedUsers.AddRange(practiceSelectedUsers);
							}

							noEnterpriseSelectedUsers.AddRange(enterpriseSelectedUsers);
							_selectedUsers = noEnterpriseSelectedUsers.Distinct().ToArray();
						}
					}

					UpdateFilterTextbox(_selectedEnterprises, GetEnterpriseName, ref filterTextBox);
					if (_selectedPractices != null && preSelctedPracticeCount > 0)
					{
						UpdateFilterTextbox(_selectedPractices, GetPracticeLabel, ref txtPractices);
						RefreshBreadcrumb(txtPractices.Name);
					}
					if (_selectedUsers != null && preSelctedUserlCount > 0)
					{
						UpdateFilterTextbox(_selectedUsers, GetUserLabel, ref txtUsers);
						RefreshBreadcrumb(txtUsers.Name);
					}
				}
				else if (filterTextBox.Name == txtPractices.Name)
				{
					var preSelctedUserlCount = _selectedUsers == null ? 0 : (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Count();
					LoadFilterDataOnStack(_selectedPractices, ref _listUndotxtPractices, ref _UndotxtPractices, ref txtPracticesStackCount);

					foreach (var item in lstvDeleteMultiple.CheckedItems)
					{
						var _cachedPractice = _selectedPractices;
						_selectedPractices = _selectedPractices.Where(m => m.Id != ((ListViewItem)item).SubItems[1].Text).ToArray();
						lstvDeleteMultiple.Items.Remove((ListViewItem)item); if (_selectedUsers != null && _selectedUsers.Count() > 0)
						{
							// Keeps users tied to none of the practices selected before this
							// removal, plus those tied to a practice still selected. The current
							// selection is a subset of the snapshot, so the two lists never share
							// a user and no Distinct is needed.
							var noPracticeSelectedUsers = (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Where(m => !m.PracticeIds.Any(x => _cachedPractice.Any(y => y.Id == x))).ToList();
							var practiceSelectedUsers = (_selectedUsers ?? Enumerable.Empty<UserWithGroups>()).Where(m => m.PracticeIds.Any(x => _selectedPractices.Any(y => y.Id == x))).ToList();

							noPracticeSelectedUsers.AddRange(practiceSelectedUsers);
							_selectedUsers = noPracticeSelectedUsers.ToArray();
						}
					}

					UpdateFilterTextbox(_selectedPractices, GetPracticeDisplayName, ref filterTextBox);

					if (_selectedUsers != null && preSelctedUserlCount > 0)
					{
						UpdateFilterTextbox(_selectedUsers, GetUserFullName, ref txtUsers);
						RefreshBreadcrumb(txtUsers.Name);
					}

				}
				else if (filterTextBox.Name == txtUsers.Name)
				{
					LoadFilterDataOnStack(_selectedUsers, ref _listUndotxtUsers, ref _UndotxtUsers, ref txtUsersStackCount);
					foreach (var item in lstvDeleteMultiple.CheckedItems)
					{
						// Convert.ToInt32 throws on non-numeric text, which lands in the outer
						// catch.
						_selectedUsers = _selectedUsers.Where(m => m.UserId != Convert.ToInt32(((ListViewItem)item).SubItems[1].Text)).ToArray();
						lstvDeleteMultiple.Items.Remove((ListViewItem)item);
					}
					UpdateFilterTextbox(_selectedUsers, GetUserFormattedName, ref filterTextBox);
				}
				else if (filterTextBox.Name == txtPersons.Name)
				{
					LoadFilterDataOnStack(_selectedPersons, ref _listUndotxtPersons, ref _UndotxtPersons, ref txtPersonsStackCount);
					foreach (var item in lstvDeleteMultiple.CheckedItems)
					{
						// The Guid constructor throws on malformed text; matching encounters of
						// the removed person are dropped in the same pass.
						_selectedPersons = _selectedPersons.Where(m => m.PersonId != new Guid(((ListViewItem)item).SubItems[1].Text)).ToArray();
						lstvDeleteMultiple.Items.Remove((ListViewItem)item);
						_selectedEncounters = (_selectedEncounters ?? Enumerable.Empty<Encounter>()).Where(m => m.PersonId != new Guid(((ListViewItem)item).SubItems[1].Text)).ToArray();
					}
					// Encounters are rewritten as well, since removing persons can shrink that
					// selection.
					UpdateFilterTextbox(_selectedEncounters, GetEncounterNumberText, ref txtEncounters);
					RefreshBreadcrumb(txtEncounters.Name);
					UpdateFilterTextbox(_selectedPersons, GetPersonName, ref filterTextBox);
				}
				else if (filterTextBox.Name == txtEncounters.Name)
				{
					LoadFilterDataOnStack(_selectedEncounters, ref _listUndotxtEncounters, ref _UndotxtEncounters, ref txtEncountersStackCount);
					foreach (var item in lstvDeleteMultiple.CheckedItems)
					{
						_selectedEncounters = _selectedEncounters.Where(m => m.EncounterNumber != ((ListViewItem)item).SubItems[1].Text).ToArray();
						lstvDeleteMultiple.Items.Remove((ListViewItem)item);
					}
					UpdateFilterTextbox(_selectedEncounters, GetEncounterNumberLabel, ref filterTextBox);
				}

				// The panel hides only once every entry has been removed from the list.
				if (lstvDeleteMultiple.Items.Count == 0)
				{
					pnlMultipleDelete.Visible = false;
				}

				RefreshBreadcrumb(null);
				// Collapses any selection and puts the caret at the start of the rewritten text.
				filterTextBox.SelectionStart = 0;
				filterTextBox.SelectionLength = 0;
				btnDeleteMutliple.Enabled = false;
			}
			catch (Exception ex)
			{
				ErrorHandler.HandleException(ex, "One or more errors occurred");
			}
		}
		/// <summary>
		/// Joins the selector's results with "; " and adds a trailing ";", so ["A","B"] gives "A;
		/// B;" and ["A"] gives "A;". Aggregate without a seed throws on an empty sequence, which is
		/// why null or empty input sets empty text instead. Exceptions are rethrown unchanged to
		/// the caller's handler.
		/// </summary>
		private void UpdateFilterTextbox<T>(IReadOnlyList<T> selctedFilterRecords, Func<T, string> query, ref TextBox textbox)
		{
			try
			{
				if ((selctedFilterRecords ?? Enumerable.Empty<T>()).Count() > 0)
				{
					textbox.Text = selctedFilterRecords.Select(query).Aggregate((s1, s2) => s1 + "; " + s2) + ";";
				}
				else
				{
					textbox.Text = String.Empty;
				}
			}
			catch (Exception)
			{
				throw;
			}
		}

		private void SaveReportOptions_Click(object sender, EventArgs e)
		{
			try
			{
				// Closes the side panels through their buttons' click handlers before the layout
				// is reshuffled.
				btnFiltersClose.PerformClick();
				btnActionsClose.PerformClick();
				btnSettingsClose.PerformClick();
				ReshuffleControls();

				MethodBase methodInfo = MethodBase.GetCurrentMethod();
				Logger.Info($"Start of call to {methodInfo.DeclaringType.Namespace}.{methodInfo.Name} {" - Save Memorized Report."}");

				ShowPannel(false);

				// Counts as nothing selected when the array is empty or its first entry is
				// Undefined.
				var isAnyActionsSelected = Filter.Actions.Length > 0 && Filter.Actions[0] != AuditAction.Undefined;
				if (isAnyActionsSelected == false)
				{
					MessageBox.Show("Please select at least one \"Action Filter\" before saving Memorized Report.", this.Text);
					return;
				}
				// The dialog result selects the path: OK saves a new report, Yes updates the
				// current one, and any other result skips both.
				var saveMemorizedReport = new SaveMemorizedReport(_selectedMemorizedReport);
				var dialogResult = saveMemorizedReport.ShowDialog();
				if (dialogResult == System.Windows.Forms.DialogResult.OK || dialogResult == System.Windows.Forms.DialogResult.Yes)
				{
					var SelectedEnterpriseIds = new StringBuilder();
					var SelectedPracticeIds = new StringBuilder();
					var SelectedUserIds = new StringBuilder();
					var SelectedPersonIds = new StringBuilder();
					var SelectedEncounters = new StringBuilder();
					if (_selectedEnterprises != null && _selectedEnterprises.Count() > 0)
					{
						// Each ID is followed by a comma and the last one is trimmed, so IDs a and
						// b give "a,b"; an empty selection stays an empty string.
						_selectedEnterprises.ToList().ForEach(x => { SelectedEnterpriseIds.Append(x.Id + ","); });
						SelectedEnterpriseIds.Remove(SelectedEnterpriseIds.Length - 1, 1);
					}
					if (_selectedPractices != null && _selectedPractices.Count() > 0)
					{
						_selectedPractices.ToList().ForEach(x => { SelectedPracticeIds.Append(x.Id + ","); });
						SelectedPracticeIds.Remove(SelectedPracticeIds.Length - 1, 1);
					}
					if (_selectedUsers != null && _selectedUsers.Count() > 0)
					{
						_selectedUsers.ToList().ForEach(x => { SelectedUserIds.Append(x.UserId.ToString() + ","); });
						SelectedUserIds.Remove(SelectedUserIds.Length - 1, 1);
					}
					if (_selectedPersons != null && _selectedPersons.Count() > 0)
					{
						_selectedPersons.ToList().ForEach(x => { SelectedPersonIds.Append(x.PersonId.ToString() + ","); });
						SelectedPersonIds.Remove(SelectedPersonIds.Length - 1, 1);
					}
					if (_selectedEncounters != null && _selectedEncounters.Count() > 0)
					{
						// Encounters are stored as Id:EncounterNumber pairs, e.g. "5:E100,6:E101".
						_selectedEncounters.ToList().ForEach(x => { SelectedEncounters.Append(string.Format("{0}:{1},", x.Id, x.EncounterNumber)); });
						SelectedEncounters.Remove(SelectedEncounters.Length - 1, 1);
					}
					var reportFilters = new ReportFiltersDTO { SelectedEnterpriseIds = SelectedEnterpriseIds.ToString(), SelectedPracticeIds = SelectedPracticeIds.ToString(), SelectedUserIds = SelectedUserIds.ToString(), SelectedPersonIds = SelectedPersonIds.ToString(), SelectedEncounterIds = SelectedEncounters.ToString() };
					reportFilters.SelectedActions = FilterActions != null && FilterActions.Count() > 0 ? string.Join(",", FilterActions) : string.Empty;
					reportFilters.FilterStartDate = this.dateTimePickerStartDate.Value;
					reportFilters.FilterStopDate = this.dateTimePickerStop.Value;
					// Falls back to 1000 when the combo is blank; non-numeric text throws and is
					// handled by the catch below.
					reportFilters.ResultLimit = string.IsNullOrEmpty(comboBoxResultLimit.Text) ? 1000 : Convert.ToInt32(comboBoxResultLimit.Text);
					reportFilters.ReportId = _selectedMemorizedReport == null ? new Guid() : _selectedMemorizedReport.ReportId;
					saveMemorizedReport.MemorizedReport.Filter = reportFilters;
					saveMemorizedReport.MemorizedReport.PracticeId = AuditServiceHelper.loginDefaults.PracticeId;
					saveMemorizedReport.MemorizedReport.Version = this.ProductVersion.ToString();
				}

				switch (dialogResult)
				{
					case System.Windows.Forms.DialogResult.OK:
						{
							// A new report stamps creator, modifier and last run with the current
							// user and time on both the report and its filter, and on each
							// UserAccess entry.
							saveMemorizedReport.MemorizedReport.CreatedBy = saveMemorizedReport.MemorizedReport.Filter.CreatedBy = AuditServiceHelper.userId;
							saveMemorizedReport.MemorizedReport.CreatedDate = saveMemorizedReport.MemorizedReport.Filter.CreatedDate = DateTime.Now;
							saveMemorizedReport.MemorizedReport.ModifiedBy = saveMemorizedReport.MemorizedReport.Filter.ModifiedBy = AuditServiceHelper.userId;
							saveMemorizedReport.MemorizedReport.ModifiedDate = saveMemorizedReport.MemorizedReport.Filter.ModifiedDate = DateTime.Now;
							saveMemorizedReport.MemorizedReport.LastRunBy = AuditServiceHelper.userId;
							saveMemorizedReport.MemorizedReport.LastRunOn = DateTime.Now;
							foreach (var userAccess in saveMemorizedReport.MemorizedReport.UserAccess)
							{
								userAccess.CreatedBy = userAccess.ModifiedBy = AuditServiceHelper.userId;
								userAccess.CreatedDate = userAccess.ModifiedDate = DateTime.Now;
							}

							// A non-empty returned ID is parsed as a Guid and copied to the
							// report, its filter and every access entry; the report then becomes
							// the current one, so a later Yes updates it.
							var reportId = ManagerHelper.Instance.SaveMemorizedReport(saveMemorizedReport.MemorizedReport);
							if (!String.IsNullOrEmpty(reportId))
							{
								saveMemorizedReport.MemorizedReport.ReportId = saveMemorizedReport.MemorizedReport.Filter.ReportId = new Guid(reportId);
								saveMemorizedReport.MemorizedReport.UserAccess.ForEach(x => x.ReportId = new Guid(reportId));
								_selectedMemorizedReport = saveMemorizedReport.MemorizedReport;
							}
							break;
						}
					case System.Windows.Forms.DialogResult.Yes:
						{
							saveMemorizedReport.MemorizedReport.ModifiedBy = saveMemorizedReport.MemorizedReport.Filter.ModifiedBy = AuditServiceHelper.userId;
							saveMemorizedReport.MemorizedReport.ModifiedDate = saveMemorizedReport.MemorizedReport.Filter.ModifiedDate = DateTime.Now;
							// The update path relies on _selectedMemorizedReport being set and
							// reuses its ReportId.
							saveMemorizedReport.MemorizedReport.ReportId = _selectedMemorizedReport.ReportId;

							ManagerHelper.Instance.UpdateMemoirzedReport(saveMemorizedReport.MemorizedReport);
							break;
						}
				}
				Logger.Info($"End of call to {methodInfo.DeclaringType.Namespace}.{methodInfo.Name} {" - Save Memorized Report."}");

				// The top-five list reloads after either path, and also when the dialog was
				// cancelled.
				LoadTopFiveMemReports();
			}
			catch (Exception ex)
			{
				Logger.Error("Unable to save Memorized Report. Error: " + ex.Message);
				ErrorHandler.HandleException(ex, "Failed to show Save Memorized Report.");
			}
		}

		/// <summary>
		/// Opens the memorized report list; OK loads the chosen report, Abort only resets the
		/// controls, and any other result leaves the form as it was.
		/// </summary>
		private void OnMemorizedReport_Click(object sender, EventArgs e)
		{
			try
			{
				MethodBase methodInfo = MethodBase.GetCurrentMethod();
				Logger.Info($"Start of call to {methodInfo.DeclaringType.Namespace}.{methodInfo.Name} {" - Load Memorized Report List."}");

				CollapsRightPannal();
				ShowPannel(false);
				if (pnlMultipleDelete.Visible)
				{
					pnlMultipleDelete.Visible = false;
				}
				var memReport = new GalraNo.AuditReportTool.Controls.MemorizedReports(this);
				var dialogResult = memReport.ShowDialog();
				if (dialogResult == System.Windows.Forms.DialogResult.OK)
				{
					// Controls are reset before the chosen report is assigned and loaded into
					// them.
					SetupControls();
					_selectedMemorizedReport = memReport.SelectedItems;
					LoadMemorizedReport();
				}
				else if (dialogResult == System.Windows.Forms.DialogResult.Abort)
				{
					SetupControls();
				}
			}
			catch (Exception ex)
			{
				Logger.Error("Unable to Load Memorized Report. Error: " + ex.Message);
				ErrorHandler.HandleException(ex, "Failed to show Memorized Report List.");
			}
		}
	}
}
