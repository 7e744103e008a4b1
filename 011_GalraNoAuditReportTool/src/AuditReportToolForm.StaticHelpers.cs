/*
 * Static helpers that turn audit reporting contract objects (enterprises, practices, users,
 * persons and encounters) into the text and the two-column ListViewItem rows that the form
 * displays. The name getters return the object's Name or EncounterNumber unchanged. Every user
 * helper goes through Utilities.FormatUserName, so a user's text is the same wherever it appears.
 * The list item builders put the display text in the first column and the identifier, converted
 * with ToString, in the second. None of the helpers checks its argument, so callers must pass a
 * non-null object.
 */
using System.Windows.Forms;
using GalraNo.AuditReportTool.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.iFX.Proxy;

namespace GalraNo.AuditReportTool
{
    /// <summary>
    /// Summary description for AuditReportToolForm.
    /// </summary>
    public partial class AuditReportToolForm : System.Windows.Forms.Form
    {
        #pragma warning disable 1591

        #region Static methods

        /// <summary>
        /// The Name is returned as stored, so a null or empty name reaches the caller unchanged.
        /// </summary>
        internal static string GetPracticeName(Practice m)
        {
            return m.Name;
        }

        internal static string GetUserDisplayName(UserWithGroups m)
        {
            // This uses the same formatting as the other user name helpers, so a change to
            // FormatUserName changes all of them together.
            return Utilities.FormatUserName(m);
        }

        internal static string GetUserDisplayLabel(UserWithGroups m)
        {
            return Utilities.FormatUserName(m);
        }

        internal static string GetEncounterNumber(Encounter m)
        {
            return m.EncounterNumber;
        }

        internal static ListViewItem CreateEnterpriseListItem(Enterprise m)
        {
            // The ListViewItem string-array constructor makes the first element the item text and
            // each later element a subitem, so the Id shows in the second column.
            return new ListViewItem(new[] { m.Name, m.Id.ToString() });
        }

        internal static ListViewItem CreatePracticeListItem(Practice m)
        {
            return new ListViewItem(new[] { m.Name, m.Id.ToString() });
        }

        internal static ListViewItem CreateUserListItem(UserWithGroups m)
        {
            // The first column holds the same formatted name as the user label helpers, and the
            // second holds the UserId.
            return new ListViewItem(new[]
                {
                    Utilities.FormatUserName(m), m.UserId.ToString()
                });
        }

        internal static ListViewItem CreatePersonListItem(PersonResult m)
        {
            return new ListViewItem(new[] { m.Name, m.PersonId.ToString() });
        }

        internal static ListViewItem CreateEncounterListItem(Encounter m)
        {
            // Both columns carry the encounter number text.
            return new ListViewItem(new[]
                {
                    m.EncounterNumber, m.EncounterNumber.ToString()
                });
        }

        /// <returns>It return Enterprise Name.</returns>
        internal static string GetEnterpriseName(Enterprise m)
        {
            return m.Name;
        }

        /// <returns>It return Practice Name.</returns>
        internal static string GetPracticeLabel(Practice m)
        {
            return m.Name;
        }

        /// <returns>It return user Name.</returns>
        internal static string GetUserLabel(UserWithGroups m)
        {
            return Utilities.FormatUserName(m);
        }

        internal static string GetPracticeDisplayName(Practice m)
        {
            return m.Name;
        }

        internal static string GetUserFullName(UserWithGroups m)
        {
            return Utilities.FormatUserName(m);
        }

        internal static string GetUserFormattedName(UserWithGroups m)
        {
            return Utilities.FormatUserName(m);
        }

        internal static string GetEncounterNumberText(Encounter m)
        {
            return m.EncounterNumber;
        }

        internal static string GetEncounterNumberLabel(Encounter m)
        {
            return m.EncounterNumber;
        }

        #region Delegate calls

        private delegate void Display(ConnectivityFailureArgs args);
        #endregion Delegate calls

        #endregion Static methods
    }
}
