using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.Contract.OrganizationalUnits;

namespace GalraNo.Contract.UserSettings
{
    /// <summary>
    /// The signed-in user's settings and the organizational units open to the user.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IUserSettingsManager
    {
        [OperationContract]
        UserSettings Get();

        [OperationContract]
        IEnumerable<Enterprise> GetEnterprises();

        [OperationContract]
        IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter);

        [OperationContract]
        IEnumerable<Location> GetLocations();
    }

    [DataContract]
    public class UserSettings
    {
    }
}
