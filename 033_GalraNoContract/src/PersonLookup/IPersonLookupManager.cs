using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.Contract.PersonLookup
{
    /// <summary>
    /// Person lookup service: finds people by criteria or by one of their numbers.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IPersonLookupManager
    {
        [OperationContract]
        IEnumerable<LookupResult> Find(FilterCriteria criteria);

        [OperationContract]
        IEnumerable<LookupResult> FindBySSN(string ssn);

        [OperationContract]
        IEnumerable<LookupResult> FindByHomePhone(string homePhone);

        [OperationContract]
        LookupResult FindByMedicalRecordNumber(string medicalRecordNumber);

        [OperationContract]
        LookupResult FindByPersonNumber(string personNumber);

        [OperationContract]
        LookupResult FindByOtherId(string otherId);

        [OperationContract]
        LookupResult FindByEncounterNumber(int encounterNumber);

        [OperationContract]
        PersonLookUpDisplay GetSettings();
    }

    [DataContract]
    public class LookupResult
    {
    }

    [DataContract]
    public class PersonLookUpDisplay
    {
    }
}
