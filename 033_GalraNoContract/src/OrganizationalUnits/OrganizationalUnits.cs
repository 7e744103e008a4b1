using System.Runtime.Serialization;

namespace GalraNo.Contract.OrganizationalUnits
{
    [DataContract]
    public class Enterprise
    {
    }

    [DataContract]
    public class Practice
    {
    }

    [DataContract]
    public class Location
    {
    }
}
