using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Contract.PersonLookup;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Lookup
{
    /// <summary>
    /// Finds persons by name and adds the checked ones to the main window's person filter.
    /// </summary>
    public class PersonLookup : Form
    {
        private readonly AuditReportToolForm _parentForm;
        private readonly TextBox _lastNameTextBox = new TextBox();
        private readonly TextBox _firstNameTextBox = new TextBox();
        private readonly ListView _resultsListView = new ListView();

        public PersonLookup(AuditReportToolForm parentForm)
        {
            _parentForm = parentForm;
            Text = "Person Lookup";
            ClientSize = new Size(460, 420);
            MinimizeBox = false;
            ShowInTaskbar = false;

            Label lastNameLabel = new Label { Text = "Last Name:", AutoSize = true, Location = new Point(10, 13) };
            _lastNameTextBox.SetBounds(80, 10, 130, 20);
            Label firstNameLabel = new Label { Text = "First Name:", AutoSize = true, Location = new Point(220, 13) };
            _firstNameTextBox.SetBounds(290, 10, 80, 20);
            Button searchButton = new Button { Text = "Search", Location = new Point(378, 8) };
            searchButton.Click += async (s, e) => await Search();
            _resultsListView.SetBounds(10, 40, 440, 335);
            _resultsListView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _resultsListView.View = View.Details;
            _resultsListView.CheckBoxes = true;
            _resultsListView.FullRowSelect = true;
            _resultsListView.Columns.Add("Name", 415);
            Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(294, 385), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            okButton.Click += (s, e) => AddCheckedPersons();
            Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(375, 385), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            AcceptButton = searchButton;
            CancelButton = cancelButton;
            Controls.AddRange(new Control[] { lastNameLabel, _lastNameTextBox, firstNameLabel, _firstNameTextBox, searchButton, _resultsListView, okButton, cancelButton });
        }

        public ListView ResultsList => _resultsListView;

        public async System.Threading.Tasks.Task Search()
        {
            try
            {
                Cursor = Cursors.WaitCursor;
                var criteria = new FilterCriteria { LastName = _lastNameTextBox.Text.Trim(), FirstName = _firstNameTextBox.Text.Trim() };
                IEnumerable<PersonResult> persons = await AuditServiceHelper.Instance.GetPersons(criteria);
                ShowPersons(persons);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to search persons.");
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        public void ShowPersons(IEnumerable<PersonResult> persons)
        {
            _resultsListView.Items.Clear();
            foreach (PersonResult person in persons ?? Enumerable.Empty<PersonResult>())
            {
                bool selected = _parentForm.selectedPersonsCache.Any(x => x.PersonId == person.PersonId);
                _resultsListView.Items.Add(new ListViewItem(person.Name) { Tag = person, Checked = selected });
            }
        }

        /// <summary>
        /// Adds every checked person that the filter does not hold yet, then refreshes the filter.
        /// </summary>
        public void AddCheckedPersons()
        {
            foreach (ListViewItem item in _resultsListView.CheckedItems)
            {
                PersonResult person = (PersonResult)item.Tag;
                if (!_parentForm.selectedPersonsCache.Any(x => x.PersonId == person.PersonId))
                    _parentForm.selectedPersonsCache.Add(person);
            }
            _parentForm.UpdatePersonTextBox();
        }
    }
}
