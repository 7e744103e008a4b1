using System;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Base of the intranet service proxies: opens a WCF channel of the contract T at the service's
    /// address and invokes its operations by name. A call that cannot reach the service raises
    /// ProxyEvents.ConnectivityFailure; the next call that gets through raises ConnectivityRestored.
    /// </summary>
    public abstract class IntranetProxyBase<T> where T : class
    {
        private ChannelFactory<T> factory;
        private T channel;

        protected void OpenChannel(string baseAddress)
        {
            OpenChannel(baseAddress, null, null);
        }

        protected void OpenChannel(string baseAddress, ServerCredentials credentials)
        {
            OpenChannel(baseAddress, credentials, null);
        }

        protected void OpenChannel(string baseAddress, TimeSpan timeOut)
        {
            OpenChannel(baseAddress, null, timeOut);
        }

        private void OpenChannel(string baseAddress, ServerCredentials credentials, TimeSpan? timeOut)
        {
            var address = new Uri(baseAddress);
            Binding binding;
            if (address.Scheme == Uri.UriSchemeNetTcp)
            {
                binding = new NetTcpBinding();
            }
            else
            {
                var http = new BasicHttpBinding(address.Scheme == Uri.UriSchemeHttps ? BasicHttpSecurityMode.Transport
                    : credentials != null ? BasicHttpSecurityMode.TransportCredentialOnly : BasicHttpSecurityMode.None);
                if (credentials != null)
                {
                    http.Security.Transport.ClientCredentialType = HttpClientCredentialType.Windows;
                }
                binding = http;
            }
            if (timeOut.HasValue)
            {
                binding.SendTimeout = timeOut.Value;
            }

            factory = new ChannelFactory<T>(binding, new EndpointAddress(address));
            if (credentials != null)
            {
                factory.Credentials.Windows.ClientCredential = new NetworkCredential(credentials.UserName, credentials.Password, credentials.Domain);
            }
            channel = factory.CreateChannel();
        }

        protected R Invoke<R>(string operationName, params object[] args)
        {
            args = args ?? new object[0];
            var operation = FindOperation(operationName, args);
            var client = (ICommunicationObject)channel;
            if (client.State == CommunicationState.Faulted)
            {
                client.Abort();
                channel = factory.CreateChannel();
            }
            try
            {
                var result = operation.Invoke(channel, args);
                ProxyEvents.OnConnectivityRestored(this);
                return (R)result;
            }
            catch (TargetInvocationException ex)
            {
                var inner = ex.InnerException;
                if (inner is TimeoutException || (inner is CommunicationException && !(inner is FaultException)))
                {
                    ProxyEvents.OnConnectivityFailure(this, new ConnectivityFailureArgs(factory.Endpoint.Address.Uri, inner));
                }
                ExceptionDispatchInfo.Capture(inner).Throw();
                throw;
            }
        }

        protected void Invoke(string operationName, params object[] args)
        {
            Invoke<object>(operationName, args);
        }

        private static MethodInfo FindOperation(string operationName, object[] args)
        {
            var operation = new[] { typeof(T) }.Concat(typeof(T).GetInterfaces())
                .SelectMany(x => x.GetMethods())
                .FirstOrDefault(m => m.Name == operationName && Accepts(m.GetParameters(), args));
            if (operation == null)
            {
                throw new MissingMethodException(typeof(T).FullName, operationName);
            }
            return operation;
        }

        private static bool Accepts(ParameterInfo[] parameters, object[] args)
        {
            return parameters.Length == args.Length
                && parameters.Zip(args, (p, a) => a == null ? !p.ParameterType.IsValueType : p.ParameterType.IsInstanceOfType(a)).All(x => x);
        }
    }
}
