using System.Net;
using System.Net.Sockets;
using System.ServiceModel;

namespace GalraNo.Tests
{
    // Hosts a test service on 127.0.0.1 (a free port) over BasicHttpBinding; shared by the proxy tests.
    internal static class LocalService
    {
        public static ServiceHost Open<TContract>(object service, out string address)
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            address = "http://127.0.0.1:" + port + "/" + typeof(TContract).Name;
            var host = new ServiceHost(service);
            host.AddServiceEndpoint(typeof(TContract), new BasicHttpBinding(), address);
            host.Open();
            return host;
        }
    }
}
