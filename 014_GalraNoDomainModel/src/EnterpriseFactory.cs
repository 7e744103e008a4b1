/*
 * Builds a new Enterprise from an id, name and note, setting both timestamps from the local clock
 * (DateTime.Now) and both audit user fields to 1.
 */
using System;

namespace GalraNo.DomainModel
{
    public class EnterpriseFactory
    {
        public Enterprise CreateEnterprise(string enterpriseId, string name, string note)
        {
            return new Enterprise
            {
                EnterpriseId = enterpriseId,
                EnterpriseName = name,
                Note = note,
                CreateTimestamp = DateTime.Now,
                ModifyTimestamp = DateTime.Now,
                CreatedBy = 1,
                ModifiedBy = 1
            };
        }

    }
}
