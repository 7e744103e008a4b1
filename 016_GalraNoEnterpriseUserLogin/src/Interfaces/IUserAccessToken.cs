/*
 * Verifies a login id and password against a practice, returning a validation code.
 */
using System.Threading.Tasks;

namespace GalraNo.Enterprise.UserLogin.Interfaces
{
    public interface IUserAccessToken
    {
        Task<Enums.UserValidationErrorCodes> VerifyUser(string loginId, string password, string practiceId);

    }
}
