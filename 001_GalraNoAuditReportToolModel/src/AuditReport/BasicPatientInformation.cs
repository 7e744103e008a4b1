using System;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Patient fields used for the age calculations below. Each age method returns null, not zero
    /// or a negative number, when the date of birth is missing or falls after the comparative date.
    /// </summary>
    public class BasicPatientInformation
    {
        /// <summary>
        /// Gets or sets the first name of the patient as specified in their demographic information. This is stored as
        /// encrypted data.
        /// </summary>
        /// <value>
        /// The first name of the patient.
        /// </value>
        public string FirstName { get; set; }
        /// <summary>
        /// Gets or sets the middle name of the patient as specified in their demographic information. This is stored
        /// as encrypted data.
        /// </summary>
        /// <value>
        /// The middle name of the patient.
        /// </value>
        public string MiddleName { get; set; }
        /// <summary>
        /// Gets or sets the last name of the patient as specified in their demographic information. This is stored as
        /// encrypted data.
        /// </summary>
        /// <value>
        /// The last name of the patient.
        /// </value>
        public string LastName { get; set; }
        /// <summary>
        /// Gets or sets the patient's date of birth as specified in their demographic information. This is stored as
        /// encrypted data.
        /// </summary>
        /// <value>
        /// The date of birth.
        /// </value>
        public DateTime? DateOfBirth { get; set; }
        /// <summary>
        /// Gets or sets the patient's sex as given in their most recent encounter. The valid values are:
        /// <see cref="Enums.PatientSex.Unknown"/>, <see cref="Enums.PatientSex.Male"/>, and
        /// <see cref="Enums.PatientSex.Female"/>.
        /// </summary>
        /// <value>
        /// The sex.
        /// </value>
        public string Sex { get; set; }
        /// <summary>
        /// Gets or sets a value of true/false indicating whether the patient is an Enterprise Chart or not.
        /// </summary>
        /// <value>
        /// <c>true</c> if the patient is an Enterprise patient,
        /// <c>false</c> if the patient is a regular patient. Regular patients can be upgraded to Enterprise Patient
        /// Records (ePRs) at any time. They cannot be downgraded once they have been changed.
        /// </value>
        public bool IsEnterpriseChart { get; set; }
        /// <summary>
        /// Gets the patient's age in years as they would have been at the given, comparative date.
        /// </summary>
        /// <param name="compareDate">The date to use to compute the patient's age.</param>
        /// <returns>The patient's age in years, or <c>null</c> when the patient's date of birth is unknown or the
        /// comparative date is before the patient's date of birth.</returns>
        public int? GetAgeInYears(DateTime compareDate)
        {
            // Bail immediately if we don't know the user's date of birth, of if the comparative date is before the
            // patient's date of birth.
            if (!DateOfBirth.HasValue || compareDate < DateOfBirth.Value)
            {
                // A missing birth date and a comparative date before birth give the same null, so
                // callers cannot tell the two apart.
                return null;
            }

            // This is only a first guess. It counts calendar years, so it is one too high when the
            // birthday has not yet come round in the comparative year.
            var yearsOld = compareDate.Year - DateOfBirth.Value.Year;
            // AddYears moves a 29 February birth date to 28 February in non-leap years, so on 28
            // February of such a year the patient is already counted a year older. The time of day
            // is also compared. Example: born 2000-06-15, compared on 2010-06-14, the guess is 10,
            // the shifted birthday is 2010-06-15, so the result is 9.
            if (compareDate < DateOfBirth.Value.AddYears(yearsOld))
            {
                --yearsOld;
            }
            return yearsOld;
        }

        /// <summary>
        /// Gets the patient's age in months as they would have been at the given, comparative date.
        /// </summary>
        /// <param name="compareDate">The date to use to compute the patient's age.</param>
        /// <returns>The patient's age in months, or <c>null</c> when the patient's date of birth is unknown or the
        /// comparative date is before the patient's date of birth.</returns>
        public int? GetAgeInMonths(DateTime compareDate)
        {
            // Bail immediately if we don't know the user's date of birth, of if the comparative date is before the
            // patient's date of birth.
            if (!DateOfBirth.HasValue || compareDate < DateOfBirth.Value)
            {
                return null;
            }

            // Counts whole calendar months between the two dates. Example: born 2019-11-20,
            // compared on 2020-02-10: 12 * 1 + (2 - 11) = 3.
            var monthsOld = ( 12 * (compareDate.Year - DateOfBirth.Value.Year) ) +
                ( compareDate.Month - DateOfBirth.Value.Month);
            // Only the day of the month is checked, not the time of day. With the example above,
            // 10 < 20 gives 2. A birth on the 31st keeps the count down in a month with fewer
            // days, until the next month is reached.
            if (compareDate.Day < DateOfBirth.Value.Day)
            {
                --monthsOld;
            }
            return monthsOld;
        }

        /// <summary>
        /// Gets the patient's age in days as they would have been at the given, comparative date.
        /// </summary>
        /// <param name="compareDate">The date to use to compute the patient's age.</param>
        /// <returns>The patient's age in days, or <c>null</c> when the patient's date of birth is unknown or the
        /// comparative date is before the patient's date of birth.</returns>
        public int? GetAgeInDays(DateTime compareDate)
        {
            // Bail immediately if we don't know the user's date of birth, or if the comparative date is before the
            // patient's date of birth.
            if (!DateOfBirth.HasValue || compareDate < DateOfBirth.Value)
            {
                // Same guard as in the other age methods, so all three agree on when to return
                // null.
                return null;
            }
            // The cast drops any fractional day, so 36 hours counts as 1. Time of day and
            // DateTimeKind are not adjusted before the subtraction.
            return (int) ( compareDate - DateOfBirth.Value ).TotalDays;
        }
    }
}
