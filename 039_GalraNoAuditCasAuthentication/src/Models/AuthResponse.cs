namespace GalraNo.Audit.Cas.Authentication.Models
{
    /// <summary>
    /// Tokens returned by the CAS sign-in; IdToken goes in the Authorization header of CAS calls.
    /// </summary>
    public class AuthResponse
    {
        public string IdToken { get; set; }
    }
}
