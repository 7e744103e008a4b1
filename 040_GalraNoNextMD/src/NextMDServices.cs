using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.NextMD
{
    /// <summary>
    /// The patient portal services of one session. The portal is configured for a practice that
    /// has a row in nextmd_practice. Without a client given, each call opens its own.
    /// </summary>
    public class NextMDServices
    {
        private readonly DatabaseClient m_Client;
        private string m_PracticeId;

        public NextMDServices(DatabaseClient client)
        {
            m_Client = client;
        }

        public void SetSession(string userId, string enterpriseId, string practiceId)
        {
            m_PracticeId = practiceId;
        }

        public bool IsNextMDConfigured()
        {
            const string sql = "SELECT COUNT(*) FROM nextmd_practice WHERE practice_id = @practiceID";
            var practice = new SmartParam("@practiceID", m_PracticeId);
            if (m_Client != null) return m_Client.ExecuteSmartValue(sql, practice).GetInt32Safe() > 0;
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance)) return client.ExecuteSmartValue(sql, practice).GetInt32Safe() > 0;
        }
    }
}
