using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.iFX.Proxy.Tests
{
    public class IntranetProxyBaseTests
    {
        [ServiceContract]
        public interface IEcho
        {
            [OperationContract]
            string Echo(string text);
        }

        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class EchoService : IEcho
        {
            public string Echo(string text) => text;
        }

        private class EchoProxy : IntranetProxyBase<IEcho>
        {
            public EchoProxy(string address) { OpenChannel(address); }

            public string Echo(string text) => Invoke<string>("Echo", text);
        }

        [Fact]
        public void FailureAndRestoreAreRaisedAroundAnOutage()
        {
            var events = new List<string>();
            string address;
            using (LocalService.Open<IEcho>(new EchoService(), out address))
            {
            }
            var proxy = new EchoProxy(address);
            ProxyEvents.ConnectivityFailure += (s, e) => events.Add("failure: " + e.DisplayMessage);
            ProxyEvents.ConnectivityRestored += (s, e) => events.Add("restored");

            Assert.ThrowsAny<CommunicationException>(() => proxy.Echo("a"));
            Assert.StartsWith("failure: The service at " + address, Assert.Single(events));

            var host = new ServiceHost(new EchoService());
            host.AddServiceEndpoint(typeof(IEcho), new BasicHttpBinding(), address);
            host.Open();
            using (host)
            {
                Assert.Equal("b", proxy.Echo("b"));
                Assert.Equal("c", proxy.Echo("c"));
            }
            Assert.Equal("restored", events[1]);
            Assert.Equal(2, events.Count);
        }

        [Theory]
        [InlineData("1234", null, "BADFEED8B7C8FED0DD58D07873BCC96637BC34")]
        [InlineData(" 1234 ", null, "BADFEED8B7C8FED0DD58D07873BCC96637BC34")]
        [InlineData("Secret1", "Admin", "6E2FBB97FDF1F7B82DB44470AA9D126D54101A6F")]
        [InlineData("Secret1", "admin", "6E2FBB97FDF1F7B82DB44470AA9D126D54101A6F")]
        public void PinAndPasswordAreHashedAsTheUserTableStoresThem(string secret, string loginId, string expected)
        {
            Assert.Equal(expected, loginId == null ? ProxyHelpers.EncryptPin(secret) : ProxyHelpers.EncryptPassword(loginId, secret));
        }
    }
}
