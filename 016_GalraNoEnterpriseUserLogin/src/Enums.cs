/*
 * Result codes returned by the user and LDAP verification services.
 */
namespace GalraNo.Enterprise.UserLogin
{
    public static class Enums
    {
        public enum UserValidationErrorCodes
        {
            ValidationFailed,
            ValidationSuccessful,
            LicenseError
        }
    }
}
