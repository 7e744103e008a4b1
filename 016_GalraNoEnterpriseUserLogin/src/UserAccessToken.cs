using System.Threading.Tasks;
using GalraNo.Enterprise.Cryptography;
using GalraNo.Enterprise.Cryptography.Interfaces;
using GalraNo.Enterprise.UserLogin.Interfaces;
using GalraNo.Enterprise.UserLoginDataAccess;
using System.Linq;
using System.Security.Cryptography;

namespace GalraNo.Enterprise.UserLogin
{
    public class UserAccessToken : IUserAccessToken
    {
        private readonly IUserLoginDataAccess _loginDataAccess;
        private readonly INgSha1 _ngSha1;


        public UserAccessToken(IUserLoginDataAccess userLoginDataAccess, INgSha1 ngSha1)
        {
            _loginDataAccess = userLoginDataAccess;
            _ngSha1 = ngSha1;
        }

        public async Task<Enums.UserValidationErrorCodes> VerifyUser(string loginId, string password, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(loginId) || string.IsNullOrWhiteSpace(password) || string.IsNullOrWhiteSpace(practiceId))
            {
                return Enums.UserValidationErrorCodes.ValidationFailed;
            }


            var tokenPstr = loginId.ToLower() + "nghash" + password;

           
            var hashKeyString = _ngSha1.GetHash(tokenPstr, HashType.ngSha1);

            var userCredentialsModels = await _loginDataAccess.VerifyEncryptedUser(loginId, hashKeyString, practiceId);

            if (userCredentialsModels.Any())
            {
                return Enums.UserValidationErrorCodes.ValidationSuccessful;
            }

            return Enums.UserValidationErrorCodes.ValidationFailed;
        }
    }
}
