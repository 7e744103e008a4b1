/*
 * Holds the criteria for an audit report query: the selected enterprises, practices, users,
 * persons and encounters, an optional start and stop date, a result cap, and the chosen categories
 * and actions. Three read-only properties turn the selected user, person and encounter objects
 * into plain id arrays. Each of them returns an empty array rather than null when nothing is
 * selected, so callers can pass the result on without checking it.
 */
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using System;
using System.Collections;

namespace GalraNo.AuditReportTool.Common
{
    public class AuditFilterData
    {
        public Enterprise[] EnterpriseNames;
        public Practice[] PracticeNames;
        public UserWithGroups[] Users;
        public PersonResult[] Persons;
        public Encounter[] Encounters;
        public bool UseStartDate;
        public bool UseStopDate;
        /// <summary>
        /// MinValue is only a default. A date takes part in the filter only when the matching
        /// UseStartDate or UseStopDate flag is set.
        /// </summary>
        public DateTime StartDate = DateTime.MinValue;
        public DateTime StopDate = DateTime.MinValue;
        /// <summary>
        /// Caps how many results the query returns, starting at 100.
        /// </summary>
        public int LimitResultCount = 100;
        public AuditCategory[] Categories;
        public AuditAction[] Actions;

        /// <summary>
        /// Converts each user's UserId with Convert.ToInt32. For example, users with ids "12" and
        /// "40" give [12, 40], and an id that cannot be converted throws here.
        /// </summary>
        public int[] UserIds
        {
            get
            {
                if (Users == null)
                    return new int[0];

                ArrayList items = new ArrayList();
                foreach (UserWithGroups user in Users)
                    items.Add(Convert.ToInt32(user.UserId));

                if (items.Count == 0)
                    return new int[0];

                return (int[])items.ToArray(typeof(int));
            }
        }

        /// <summary>
        /// Collects PersonId in array order. A null Persons gives an empty array.
        /// </summary>
        public Guid[] PersonIds
        {
            get
            {
                if (Persons == null)
                    return new Guid[0];

                ArrayList items = new ArrayList();
                foreach (PersonResult person in Persons)
                    items.Add(person.PersonId);

                if (items.Count == 0)
                    return new Guid[0];

                return (Guid[])items.ToArray(typeof(Guid));
            }
        }

        /// <summary>
        /// Collects each encounter's Id in the same order as Encounters.
        /// </summary>
        public Guid[] EncounterIds
        {
            get
            {
                if (Encounters == null)
                    return new Guid[0];

                ArrayList items = new ArrayList();
                foreach (Encounter enc in Encounters)
                    items.Add(enc.Id);

                if (items.Count == 0)
                    return new Guid[0];

                return (Guid[])items.ToArray(typeof(Guid));
            }
        }
    }
}
