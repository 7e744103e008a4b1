using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using GalraNo.Audit.Cas.Authentication.Models;
using Newtonsoft.Json;

namespace GalraNo.Audit.Cas.Authentication
{
    /// <summary>
    /// Signs in to the Central Audit Service: posts the user name and password as JSON to the auth
    /// URL and reads the tokens from the JSON answer.
    /// </summary>
    public class AwsAuthentication
    {
        private readonly string m_AuthUrl;
        private readonly string m_UserName;
        private readonly string m_Password;

        public AwsAuthentication(string authUrl, string userName, string password)
        {
            m_AuthUrl = authUrl;
            m_UserName = userName;
            m_Password = password;
        }

        public async Task<AuthResponse> GetCasAuthToken()
        {
            using (var client = new HttpClient())
            {
                var body = JsonConvert.SerializeObject(new { UserName = m_UserName, Password = m_Password });
                using (var response = await client.PostAsync(m_AuthUrl, new StringContent(body, Encoding.UTF8, "application/json")))
                {
                    response.EnsureSuccessStatusCode();
                    return JsonConvert.DeserializeObject<AuthResponse>(await response.Content.ReadAsStringAsync());
                }
            }
        }
    }
}
