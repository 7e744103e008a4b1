using System;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Xunit;

namespace GalraNo.Audit.Cas.Authentication.Tests
{
    public class AwsAuthenticationTests
    {
        /// <summary>Serves one request on 127.0.0.1 and answers it with the given function.</summary>
        private static async Task Serve(Func<AwsAuthentication, Task> call, Action<HttpListenerContext> answer)
        {
            var socket = new TcpListener(IPAddress.Loopback, 0);
            socket.Start();
            var url = $"http://127.0.0.1:{((IPEndPoint)socket.LocalEndpoint).Port}/v1/auth/";
            socket.Stop();
            using (var listener = new HttpListener())
            {
                listener.Prefixes.Add(url);
                listener.Start();
                var serve = listener.GetContextAsync().ContinueWith(t => { answer(t.Result); t.Result.Response.Close(); });
                await call(new AwsAuthentication(url, "cas", "pw"));
                await serve;
            }
        }

        [Fact]
        public async Task GetCasAuthToken_PostsTheAccountAndReadsTheIdToken()
        {
            string token = null;
            await Serve(async auth => token = (await auth.GetCasAuthToken()).IdToken, context =>
            {
                var request = context.Request.HttpMethod + " " + new StreamReader(context.Request.InputStream).ReadToEnd();
                var body = Encoding.UTF8.GetBytes(request == "POST {\"UserName\":\"cas\",\"Password\":\"pw\"}" ? "{\"IdToken\":\"token-1\"}" : "{}");
                context.Response.OutputStream.Write(body, 0, body.Length);
            });

            Assert.Equal("token-1", token);
        }

        [Fact]
        public Task GetCasAuthToken_FailsOnARefusal()
        {
            return Serve(auth => Assert.ThrowsAsync<HttpRequestException>(() => auth.GetCasAuthToken()), context => context.Response.StatusCode = 401);
        }
    }
}
