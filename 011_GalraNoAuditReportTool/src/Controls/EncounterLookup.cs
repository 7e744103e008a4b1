using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Service;
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// Lists the encounters of the persons in the main window's person filter, optionally narrowed
    /// by encounter number and date range, and adds the checked ones to the encounter filter.
    /// </summary>
    public class EncounterLookup : Form
    {
        private readonly AuditReportToolForm _parentForm;
        private readonly TextBox _numberTextBox = new TextBox();
        private readonly DateTimePicker _fromPicker = new DateTimePicker();
        private readonly DateTimePicker _toPicker = new DateTimePicker();
        private readonly ListView _resultsListView = new ListView();

        public EncounterLookup(AuditReportToolForm parentForm)
        {
            _parentForm = parentForm;
            Text = "Encounter Lookup";
            ClientSize = new Size(560, 420);
            MinimizeBox = false;
            ShowInTaskbar = false;

            Label numberLabel = new Label { Text = "Number:", AutoSize = true, Location = new Point(10, 13) };
            _numberTextBox.SetBounds(65, 10, 80, 20);
            Label fromLabel = new Label { Text = "From:", AutoSize = true, Location = new Point(155, 13) };
            _fromPicker.SetBounds(195, 10, 110, 20);
            _fromPicker.Format = DateTimePickerFormat.Short;
            _fromPicker.Value = DateTime.Today.AddYears(-1);
            Label toLabel = new Label { Text = "To:", AutoSize = true, Location = new Point(315, 13) };
            _toPicker.SetBounds(340, 10, 110, 20);
            _toPicker.Format = DateTimePickerFormat.Short;
            Button searchButton = new Button { Text = "Search", Location = new Point(470, 8) };
            searchButton.Click += async (s, e) => await Search();
            _resultsListView.SetBounds(10, 40, 540, 335);
            _resultsListView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _resultsListView.View = View.Details;
            _resultsListView.CheckBoxes = true;
            _resultsListView.FullRowSelect = true;
            _resultsListView.Columns.Add("Number", 80);
            _resultsListView.Columns.Add("Patient", 150);
            _resultsListView.Columns.Add("Date", 130);
            _resultsListView.Columns.Add("Status", 80);
            _resultsListView.Columns.Add("Rendering Provider", 90);
            Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(394, 385), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            okButton.Click += (s, e) => AddCheckedEncounters();
            Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(475, 385), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            AcceptButton = searchButton;
            CancelButton = cancelButton;
            Controls.AddRange(new Control[] { numberLabel, _numberTextBox, fromLabel, _fromPicker, toLabel, _toPicker, searchButton, _resultsListView, okButton, cancelButton });
        }

        private async System.Threading.Tasks.Task Search()
        {
            try
            {
                if (_parentForm.selectedPersonsCache.Count == 0)
                {
                    MessageBox.Show("Please select at least one \"Person\" before searching encounters.", Text);
                    return;
                }
                Cursor = Cursors.WaitCursor;
                _resultsListView.Items.Clear();
                foreach (var person in _parentForm.selectedPersonsCache)
                {
                    var encounters = await AuditServiceHelper.Instance.GetEncounters(person.PersonId, person.Name, _numberTextBox.Text.Trim(), _fromPicker.Value.Date, _toPicker.Value.Date.AddDays(1).AddTicks(-1));
                    foreach (Encounter encounter in encounters)
                    {
                        bool selected = _parentForm.selectedEncounterCache.Any(x => x.Id == encounter.Id);
                        var item = new ListViewItem(new[] { encounter.EncounterNumber, encounter.PatientName, encounter.Timestamp.ToString("MM/dd/yyyy hh:mm tt"), encounter.Status, encounter.RenderingProviderName }) { Tag = encounter, Checked = selected };
                        _resultsListView.Items.Add(item);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to search encounters.");
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        private void AddCheckedEncounters()
        {
            foreach (ListViewItem item in _resultsListView.CheckedItems)
            {
                Encounter encounter = (Encounter)item.Tag;
                if (!_parentForm.selectedEncounterCache.Any(x => x.Id == encounter.Id))
                    _parentForm.selectedEncounterCache.Add(encounter);
            }
            _parentForm.UpdateEncounterTextBox();
        }
    }
}
