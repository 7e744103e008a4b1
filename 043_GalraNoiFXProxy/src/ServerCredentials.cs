namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// The Windows account a proxy presents to the intranet server.
    /// </summary>
    public class ServerCredentials
    {
        public ServerCredentials(string userName, string password, string domain)
        {
            UserName = userName;
            Password = password;
            Domain = domain;
        }

        public string UserName { get; }

        public string Password { get; }

        public string Domain { get; }
    }
}
