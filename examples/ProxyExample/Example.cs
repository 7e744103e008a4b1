// Hosts a small user security service on 127.0.0.1 (Mono's WCF, BasicHttpBinding) and signs in through UserSecurityProxy.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using GalraNo.Contract.UserSecurity;
using GalraNo.iFX.Proxy;
using GalraNo.Proxy.UserSecurity;

internal static class Example
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    private class UserSecurityService : IUserSecurityManager
    {
        // The user table keeps the hash ProxyHelpers makes; "Secret1" is jdoe's password here.
        private readonly string storedPassword = ProxyHelpers.EncryptPassword("jdoe", "Secret1");

        public bool Login(string loginId, string encryptedPassword, string enterpriseId, string practiceId) => loginId == "jdoe" && encryptedPassword == storedPassword;
        public bool TokenLogin(string token, string enterpriseId, string practiceId) => token == "sso-token";
        public bool Login(string encryptedPinId, string enterpriseId, string practiceId) => throw new NotSupportedException();
        public bool Login(string loginId, string encryptedPassword) => throw new NotSupportedException();
        public bool Login(string encryptedPinId) => throw new NotSupportedException();
        public IEnumerable<EnterpriseOption> GetEnterpriseOptions() => throw new NotSupportedException();
        public bool SelectEnterprisePractice(string enterpriseId, string practiceId) => throw new NotSupportedException();
        public bool VerifyLogin(string userId, string stationId, string enterpriseId, string practiceId) => throw new NotSupportedException();
        public string[] RawPermissions() => throw new NotSupportedException();
        public void Logout() => throw new NotSupportedException();
        public void UpdatePassword(string originalEncryptedPassword, string updatedEncryptedPassword) => throw new NotSupportedException();
        public bool OperationAllowed(PermissionType permType, PermissionTokenType permTokenType, int permPos) => throw new NotSupportedException();
    }

    private static void Main()
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var address = "http://127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + "/UserSecurity";
        listener.Stop();

        var host = new ServiceHost(new UserSecurityService());
        host.AddServiceEndpoint(typeof(IUserSecurityManager), new BasicHttpBinding(), address);
        host.Open();
        ProxyEvents.ConnectivityFailure += (sender, args) => Console.WriteLine("ConnectivityFailure: " + args.DisplayMessage);

        var proxy = new UserSecurityProxy(address);
        Console.WriteLine("Login jdoe/Secret1: " + proxy.Login("jdoe", ProxyHelpers.EncryptPassword("JDoe", "Secret1"), "0001", "0001"));
        Console.WriteLine("Login jdoe/wrong:   " + proxy.Login("jdoe", ProxyHelpers.EncryptPassword("jdoe", "wrong"), "0001", "0001"));
        Console.WriteLine("TokenLogin:         " + proxy.TokenLogin("sso-token", "0001", "0001"));

        host.Close();
        try
        {
            proxy.TokenLogin("sso-token", "0001", "0001");
        }
        catch (CommunicationException)
        {
        }
    }
}
