namespace GalraNo.Audit.Cas.Authentication.Models
{
    /// <summary>
    /// The CAS AUTHENTICATION SETTING option: the audits URL and the account that signs in to it.
    /// </summary>
    public class AwsSecretsModel
    {
        public string InvokeUrl { get; set; }

        public string UserName { get; set; }

        public string Password { get; set; }
    }
}
