namespace GalraNo.Proxy.PersonLookup
{
    using System.Collections.Generic;
    using iFX.Proxy;
    using GalraNo.Contract.PersonLookup;


    /// <summary>
    /// Provides a standard proxy to the <c>PersonLookupManagerService</c>. 
    /// </summary>
    public class PersonLookupProxy : IntranetProxyBase<IPersonLookupManager>, IPersonLookupManager
    {
        #region methods

        #region constructors

        /// <summary>
        /// Constructor for initializing the connection.
        /// </summary>
        /// <param name="baseAddress">The base address of the service.</param>
        public PersonLookupProxy(string baseAddress)
            : this(baseAddress, null) { }

        /// <summary>
        /// Constructor for initializing the connection.
        /// </summary>
        /// <param name="baseAddress">The base address of the service.</param>
        /// <param name="credentials">The credentials used to connect.</param>
        public PersonLookupProxy(string baseAddress, ServerCredentials credentials)
        {
            // credentials is null when the single-argument constructor is used. The channel is
            // opened here, so it exists before any method can call Invoke.
            OpenChannel(baseAddress, credentials);
        }

        #endregion

        #region methods

        /// <summary>
        /// Searches on a set of rules such as last name, firt name, birth date, etc.
        /// </summary>
        /// <param name="criteria">List of rules to search on.  Each search item is separate 
        /// from the next 'and'ed for an exact match.</param>
        /// <returns>A collection of lookup results matching the criteria.</returns>
        public IEnumerable<LookupResult> Find(FilterCriteria criteria)
        {
            // The operation name is a string literal, not derived from the method, so renaming
            // this method leaves the name sent to Invoke unchanged. Each Find method below follows
            // the same rule.
            return Invoke<IEnumerable<LookupResult>>("Find", new object[] { criteria });
        }

        /// <summary>
        /// Finds all patients who have an exact matching SSN.
        /// </summary>
        /// <param name="ssn">The ssn to search on.</param>
        /// <returns>A collection of lookup results matching the SSN.</returns>
        public IEnumerable<LookupResult> FindBySSN(string ssn)
        {
            // The arguments go in an object array in the same order as the method's parameters;
            // here that is just the one value.
            return Invoke<IEnumerable<LookupResult>>("FindBySSN", new object[] { ssn });
        }

        /// <summary>
        /// Finds all patients who have an exact matching Home Phone Number.
        /// </summary>
        /// <param name="homePhone">The Home Phone Number to search on.</param>
        /// <returns>A collection of lookup results matching the Home Phone Number.</returns>
        public IEnumerable<LookupResult> FindByHomePhone(string homePhone)
        {
            return Invoke<IEnumerable<LookupResult>>("FindByHomePhone", new object[] { homePhone });
        }

        /// <summary>
        /// Returns the LookupResult for a matching medical record number.
        /// </summary>
        /// <param name="medicalRecordNumber">The medical record number to search on.</param>
        /// <returns>LookupResult denoting the patient's information for the specified medical record number.</returns>
        public LookupResult FindByMedicalRecordNumber(string medicalRecordNumber)
        {
            // The type argument to Invoke must match the single LookupResult this member returns,
            // not the collection type used by the searches above.
            return Invoke<LookupResult>("FindByMedicalRecordNumber", new object[] { medicalRecordNumber });
        }

        /// <summary>
        /// Returns the LookupResult for a matching person number.
        /// </summary>
        /// <param name="personNumber">The person number.</param>
        /// <returns>The LookupResult containing the patient's information</returns>
        public LookupResult FindByPersonNumber(string personNumber)
        {
            return Invoke<LookupResult>("FindByPersonNumber", new object[] { personNumber });
        }

        /// <summary>
        /// Returns the LookupResult for a matching other id.
        /// </summary>
        /// <param name="otherId">The otherId.</param>
        /// <returns>The LookupResult containing the patient's information</returns>
        public LookupResult FindByOtherId(string otherId)
        {
            return Invoke<LookupResult>("FindByOtherId", new object[] { otherId });
        }

        /// <summary>
        ///  Returns the LookupResult for a matching encounter number.
        /// </summary>
        /// <param name="encounterNumber">The encounter number.</param>
        /// <returns>The LookupResult containing the patient's information</returns>
        public LookupResult FindByEncounterNumber(int encounterNumber)
        {
            // The int is boxed into the object array. Unlike the string lookups, a null cannot be
            // passed, only a number.
            return Invoke<LookupResult>("FindByEncounterNumber", new object[] { encounterNumber });
        }

        /// <summary>
        /// Gets the person lookup display settings.
        /// </summary>
        /// <returns>PersonLookUpDisplay.</returns>
        public PersonLookUpDisplay GetSettings()
        {
            // An empty array, not null, stands for an operation that takes no arguments.
            return Invoke<PersonLookUpDisplay>("GetSettings", new object[0]);
        }
        #endregion

        #endregion
    }
}
