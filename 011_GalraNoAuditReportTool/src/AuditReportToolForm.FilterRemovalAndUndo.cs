/*
 * Removes one value from whichever filter text box is active and prunes the selections that depend
 * on it: practices and users under an enterprise, users under a practice, and encounters under a
 * person. Before each removal it saves the prior selection and box text to that filter's undo
 * stores, which UndoOperation later reads back. RemoveFilterRecord calls LoadFilterDataOnStack
 * before it replaces the selection array, then redraws the affected boxes and breadcrumbs through
 * UpdateFilterTextbox and RefreshBreadcrumb. The active filter is found by comparing
 * filterTextBox.Name with each filter control's Name, so that one shared field drives removal,
 * undo and the default breadcrumb refresh.
 */
using Microsoft.Practices.Unity;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Contract;
using GalraNo.AuditReportTool.Model;
using GalraNo.Contract.Audit.Reporting;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization.Json;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : Form
    {
        /// <summary>
        /// The selected filter value associated for the breadcrum label
        /// </summary>
        /// <param name="selectedFilterValue">The selected filter</param>
        /// <returns></returns>
        private bool RemoveFilterRecord(string selectedFilterValue)
        {
            // Stays true when the active box matches none of the five filters or no selected
            // record has the given text. Any successful removal sets it to false, so a false
            // result means something was removed.
            bool returnValue = true;

            //To Remove Filter Records against selected Filter value
            if (filterTextBox.Name == txtEnterprises.Name)
            {
                // Matches on display name, so when two records share a name only the first one is
                // removed.
                var recordToRemove = _selectedEnterprises.FirstOrDefault(m => m.Name == selectedFilterValue);
                if (recordToRemove != null)
                {
                    returnValue = false;
                    // The snapshot is taken before the array is replaced, so the undo store holds
                    // the selection as it was, still including the enterprise being removed.
                    LoadFilterDataOnStack(_selectedEnterprises, ref _listUndotxtEnterprises, ref _UndotxtEnterprises, ref txtEnterprisesStackCount);
                    // The pre-removal array is kept so the user rebuild below can tell which users
                    // were tied to any previously selected enterprise.
                    var _oldselectedEnterprisevalue = _selectedEnterprises;
                    _selectedEnterprises = _selectedEnterprises.Where(m => m != recordToRemove).ToArray();
                    if (_selectedPractices != null && _selectedPractices.Length > 0)
                    {
                        // Practices of the removed enterprise are dropped; this cascade is not
                        // pushed onto the practices undo store.
                        _selectedPractices = _selectedPractices.Where(m => m.EnterpriseId != recordToRemove.Id).ToArray();
                        UpdateFilterTextbox(_selectedPractices, GetPracticeName, ref txtPractices);
                        RefreshBreadcrumb(txtPractices.Name);
                    }
                    if (_selectedUsers != null && _selectedUsers.Length > 0)
                    {
                        // Users are rebuilt from three sets: those tied to none of the old
                        // enterprises, those tied to a remaining enterprise, and those tied to a
                        // remaining practice. Example: with enterprises {1,2} and 2 removed, a
                        // user whose only enterprise is 2 is kept only if one of their practices
                        // is still selected.
                        var selectedUsers = _selectedUsers.Where(m => !m.EnterpriseIds.Any(x => _oldselectedEnterprisevalue.Any(y => y.Id == x))).ToList();
                        var remainingUsers = _selectedUsers.Where(m => m.EnterpriseIds.Any(x => _selectedEnterprises.Any(y => y.Id == x))).ToList();
                        // If practices were never set, the practice rule is skipped rather than
                        // failing on null.
                        if (_selectedPractices != null)
                        {
                            var remainingPracticeUsers = _selectedUsers.Where(m => m.PracticeIds.Any(x => _selectedPractices.Any(y => y.Id == x))).ToList();
                            selectedUsers.AddRange(remainingPracticeUsers);
                        }
                        selectedUsers.AddRange(remainingUsers);

                        // A user caught by the practice rule and by another rule appears twice in
                        // the list, so Distinct collapses those duplicates before the array is
                        // stored.
                        _selectedUsers = selectedUsers.Distinct().ToArray();
                        UpdateFilterTextbox(_selectedUsers, GetUserDisplayName, ref txtUsers);
                        RefreshBreadcrumb(txtUsers.Name);
                    }
                }
            }
            else if (filterTextBox.Name == txtPractices.Name)
            {
                var recordToRemove = _selectedPractices.FirstOrDefault(m => m.Name == selectedFilterValue);
                if (recordToRemove != null)
                {
                    returnValue = false;
                    LoadFilterDataOnStack(_selectedPractices, ref _listUndotxtPractices, ref _UndotxtPractices, ref txtPracticesStackCount);
                    var _oldselectedPracticevalue = _selectedPractices;
                    _selectedPractices = _selectedPractices.Where(m => m != recordToRemove).ToArray();
                    if (_selectedUsers != null && _selectedUsers.Length > 0)
                    {
                        // This is the same rebuild as for enterprises, but on practice ids. The
                        // first set needs no practice in the old selection, and the second needs
                        // one in the remaining selection, which is a subset of the old. The two
                        // sets cannot overlap, so no Distinct is applied.
                        var selectedUsers = _selectedUsers.Where(m => !m.PracticeIds.Any(x => _oldselectedPracticevalue.Any(y => y.Id == x))).ToList();
                        var remainingUsers = _selectedUsers.Where(m => m.PracticeIds.Any(x => _selectedPractices.Any(y => y.Id == x))).ToList();
                        selectedUsers.AddRange(remainingUsers);

                        _selectedUsers = selectedUsers.ToArray();
                        UpdateFilterTextbox(_selectedUsers, GetUserDisplayLabel, ref txtUsers);
                        RefreshBreadcrumb(txtUsers.Name);
                    }
                }
            }
            else if (filterTextBox.Name == txtUsers.Name)
            {
                // Users are matched by their formatted name, since that is the text shown for
                // them, rather than by a Name property.
                var recordToRemove = _selectedUsers.FirstOrDefault(m => Utilities.FormatUserName(m) == selectedFilterValue);
                if (recordToRemove != null)
                {
                    returnValue = false;
                    LoadFilterDataOnStack(_selectedUsers, ref _listUndotxtUsers, ref _UndotxtUsers, ref txtUsersStackCount);
                    // Removing a user, like removing an encounter, cascades to no other filter.
                    _selectedUsers = _selectedUsers.Where(m => m != recordToRemove).ToArray();
                }
            }
            else if (filterTextBox.Name == txtPersons.Name)
            {
                var recordToRemove = _selectedPersons.FirstOrDefault(m => m.Name == selectedFilterValue);
                if (recordToRemove != null)
                {
                    returnValue = false;
                    LoadFilterDataOnStack(_selectedPersons, ref _listUndotxtPersons, ref _UndotxtPersons, ref txtPersonsStackCount);
                    _selectedPersons = _selectedPersons.Where(m => m != recordToRemove).ToArray();
                    _selectedEncounters = _selectedEncounters?.Where(m => m.PersonId != recordToRemove.PersonId).ToArray();

                    // Encounters of the removed person are dropped and the encounter box and
                    // breadcrumb are redrawn; if no encounters were ever selected, this step is
                    // skipped.
                    if (_selectedEncounters != null)
                    {
                        _selectedEncounters = _selectedEncounters.Where(m => m.PersonId != recordToRemove.PersonId).ToArray();
                        UpdateFilterTextbox(_selectedEncounters, GetEncounterNumber, ref txtEncounters);
                        RefreshBreadcrumb(txtEncounters.Name);
                    }
                }
            }
            else if (filterTextBox.Name == txtEncounters.Name)
            {
                // Encounters are matched by their number rather than by a name.
                var recordToRemove = _selectedEncounters.FirstOrDefault(m => m.EncounterNumber == selectedFilterValue);
                if (recordToRemove != null)
                {
                    returnValue = false;
                    LoadFilterDataOnStack(_selectedEncounters, ref _listUndotxtEncounters, ref _UndotxtEncounters, ref txtEncountersStackCount);
                    _selectedEncounters = _selectedEncounters.Where(m => m != recordToRemove).ToArray();
                }
            }
            return returnValue;
        }
        /// <summary>
        /// Manage the list of stack data 
        /// </summary>
        /// <typeparam name="T">Type of the filter records</typeparam>
        /// <param name="selectedFilterRecords">To Load old value of selected filters</param>
        /// <param name="undoFilterRecordList">To Load Filter Record Stack Object</param>
        /// <param name="undoFilterTextBox">To Load Filter Text Box Stack Object</param>
        /// <param name="stackCounter">Undo operation Stack</param>
        private void LoadFilterDataOnStack<T>(IReadOnlyList<T> selectedFilterRecords, ref object undoFilterRecordList, ref object undoFilterTextBox, ref int stackCounter)
        {
           
            // The counter is pre-incremented, so from zero the first snapshot lands at index 1,
            // and after this call the counter equals the index just written. Both stores are typed
            // object and indexed through dynamic, so their indexer is resolved at runtime and a
            // store without an int indexer throws there.
            stackCounter = stackCounter + 1;
            ((dynamic)undoFilterTextBox)[stackCounter] = filterTextBox.Text;

            // Arrays implement IList but their runtime type is not generic, so arrays are stored
            // by reference. That holds here because RemoveFilterRecord replaces the selection with
            // a new array instead of changing it in place. A generic list is copied so that later
            // edits to it cannot alter the snapshot.
            if (selectedFilterRecords is IList && selectedFilterRecords.GetType().IsGenericType)
            {
                ((dynamic)undoFilterRecordList)[stackCounter] = new List<T>(selectedFilterRecords);
            }
            else
            {
                ((dynamic)undoFilterRecordList)[stackCounter] = selectedFilterRecords;
            }
        }
        /// <summary>
        /// Refresh Selected Filter Records
        /// </summary>
        /// <param name="type"> The type of selected filter value</param>
        public void RefreshBreadcrumb(string type = null)
        {
            // With no type given, the breadcrumb of the currently active filter box is refreshed.
            // If filterTextBox is also null, the switch matches nothing.
            if (string.IsNullOrEmpty(type) && filterTextBox != null)
            {
                type = filterTextBox.Name;
            }
            // Case labels must equal the control names that are compared by Name elsewhere, so
            // renaming a filter text box silently stops its breadcrumb from updating.
            switch (type)
            {
                case "txtEnterprises":
                    if (_selectedEnterprises != null && _selectedEnterprises.Length > 0)
                    {
                        UpdateSelectedFiltersBreadcrumb("Enterprise", txtEnterprises.Text);
                    }
                    else
                    {
                        // An empty or null selection shows [None], while the tooltip still carries
                        // the box's text.
                        lblEnterpriseBreadcrumb.Text = "Enterprise: [None]";
                        filterToolTip.SetToolTip(lblEnterpriseBreadcrumb, txtEnterprises.Text);
                    }
                    break;
                case "txtPractices":
                    if (_selectedPractices != null && _selectedPractices.Length > 0)
                    {
                        UpdateSelectedFiltersBreadcrumb("Practice", txtPractices.Text);
                    }
                    else
                    {
                        lblPracticeBreadcrumb.Text = "Practice: [None]";
                        filterToolTip.SetToolTip(lblPracticeBreadcrumb, txtPractices.Text);
                    }
                    break;
                case "txtUsers":
                    if (_selectedUsers != null && _selectedUsers.Length > 0)
                    {
                        UpdateSelectedFiltersBreadcrumb("User", txtUsers.Text);
                    }
                    else
                    {
                        lblUserBreadcrumb.Text = "User: [None]";
                        filterToolTip.SetToolTip(lblUserBreadcrumb, txtUsers.Text);
                    }
                    break;
                case "txtPersons":
                    // Unlike the first three filters, a null person selection leaves both the
                    // label and the cache untouched.
                    if (_selectedPersons != null)
                    {
                        // The cache is a new list, so it stays fixed when _selectedPersons is
                        // later replaced.
                        selectedPersonsCache = _selectedPersons.ToList();
                        if (_selectedPersons.Length > 0)
                        {
                            UpdateSelectedFiltersBreadcrumb("Person", txtPersons.Text);
                        }
                        else
                        {
                            lblPersonBreadcrumb.Text = "Person: [None]";
                            filterToolTip.SetToolTip(lblPersonBreadcrumb, txtPersons.Text);
                        }
                    }
                    break;
                case "txtEncounters":
                    // Encounters follow the same null rule as persons: they are cached and
                    // labelled only when the array exists.
                    if (_selectedEncounters != null)
                    {
                        selectedEncounterCache = _selectedEncounters.ToList();
                        if (_selectedEncounters.Length > 0)
                        {
                            UpdateSelectedFiltersBreadcrumb("Encounter", txtEncounters.Text);
                        }
                        else
                        {
                            lblEncounterBreadcrumb.Text = "Encounter: [None]";
                            filterToolTip.SetToolTip(lblEncounterBreadcrumb, txtEncounters.Text);
                        }
                    }
                    break;
            }
        }
        /// <summary>
        /// Loaded the Selected Filter List Records from Undo Stack
        /// </summary>
        private void UndoOperation()
        {
            // Each branch passes the selection field together with its matching record store, text
            // store and counter. The type argument is the array type because selections are held
            // as arrays. A box that matches none of the five does nothing.
            if (filterTextBox.Name == txtEnterprises.Name)
            {
                ProcessUndoOperation<Enterprise[]>(ref _selectedEnterprises, ref _listUndotxtEnterprises, ref _UndotxtEnterprises, ref txtEnterprisesStackCount);
            }
            else if (filterTextBox.Name == txtPractices.Name)
            {
                ProcessUndoOperation<Practice[]>(ref _selectedPractices, ref _listUndotxtPractices, ref _UndotxtPractices, ref txtPracticesStackCount);
            }
            else if (filterTextBox.Name == txtUsers.Name)
            {
                ProcessUndoOperation<UserWithGroups[]>(ref _selectedUsers, ref _listUndotxtUsers, ref _UndotxtUsers, ref txtUsersStackCount);
            }
            else if (filterTextBox.Name == txtPersons.Name)
            {
                ProcessUndoOperation<PersonResult[]>(ref _selectedPersons, ref _listUndotxtPersons, ref _UndotxtPersons, ref txtPersonsStackCount);
            }
            else if (filterTextBox.Name == txtEncounters.Name)
            {
                ProcessUndoOperation<Encounter[]>(ref _selectedEncounters, ref _listUndotxtEncounters, ref _UndotxtEncounters, ref txtEncountersStackCount);
            }
        }
    }
}
