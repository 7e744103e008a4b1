/*
 * Login authentication modes; their integer values are persisted in the INI file.
 */
namespace GalraNo.Enterprise.UserLogin
{
    public enum AuthenticationMode
    {
        GalraNoClientDb,
        ActiveDirectory,
        WindowsIntegrated,
    }
}
