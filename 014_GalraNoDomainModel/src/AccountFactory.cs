/*
 * Builds an Account holding only the enterprise, practice and site ids. Every other property keeps
 * its C# default, so AccountId is Guid.Empty.
 */
namespace GalraNo.DomainModel
{
    public class AccountFactory
    {
        public static Account CreateAccount(string enterpriseId, string practiceId, string siteId)
        {
            return new Account
            {
                EnterpriseId = enterpriseId,
                PracticeId = practiceId,
                SiteId = siteId
            };
        }
    }
}
