using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Requests;
using Xunit;

namespace GalraNo.AuditReportTool.Tests
{
    /// <summary>
    /// The Central Audit Service served from 127.0.0.1: /audits/query, /audits?query_id= and the result file.
    /// </summary>
    public class CasTests : IDisposable
    {
        private readonly Backend m_Backend = new Backend();
        private readonly HttpListener m_Listener = new HttpListener();
        private readonly List<string> m_Requests = new List<string>();
        private readonly Queue<string> m_Statuses = new Queue<string>();
        private readonly string m_Url;
        private string m_Csv;

        public CasTests()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            m_Url = $"http://127.0.0.1:{port}/audits";
            m_Listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            m_Listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (m_Listener.IsListening)
            {
                HttpListenerContext context;
                try { context = m_Listener.GetContext(); } catch (Exception) { return; }
                string path = context.Request.Url.AbsolutePath, body;
                lock (m_Requests) m_Requests.Add(Uri.UnescapeDataString(context.Request.Url.PathAndQuery) + " " + context.Request.Headers["Authorization"]);
                if (path.EndsWith("/query"))
                    body = "Q-42";
                else if (path.EndsWith("/result.csv"))
                    body = m_Csv;
                else
                    body = "{\"message.short\":\"" + m_Statuses.Dequeue() + "\",\"data_file_url\":\"" + m_Url.Replace("/audits", "/result.csv") + "\"}";
                byte[] bytes = Encoding.UTF8.GetBytes(body);
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            m_Listener.Close();
            m_Backend.Dispose();
        }

        private static readonly AuthResponse Token = new AuthResponse { IdToken = "token-1" };

        [Fact]
        public void QueryRequestCarriesTheFilterAndTheToken()
        {
            var filter = new SearchAuditEvents
            {
                EnterpriseIds = new List<string> { "E1", "E2" }, PracticeIds = new List<string> { "P1" }, Actions = new List<int> { 100, 101 },
                UserIds = new List<int> { 5 }, PersonIds = new List<Guid>(), EncounterIds = new List<Guid>(),
                StartDate = new DateTime(2024, 3, 1), EndDate = new DateTime(2024, 3, 2, 13, 5, 0), RestrictReportBy = 50
            };

            using (var engine = m_Backend.Resolve<ICasAuditReportsEngine>())
                Assert.Equal("Q-42", engine.GetQueryId(filter, Token, m_Url).Result);

            Assert.Equal("/audits/query?enterprise_ids=E1,E2&practice_ids=P1&action_ids=100,101&user_ids=5&from_date=2024-03-01 00:00:00&to_date=2024-03-02 13:05:00&result_limit=50 token-1",
                Assert.Single(m_Requests));
        }

        [Fact]
        public void PollingToSuccessReadsTheCsvIntoEvents()
        {
            Guid eventId = Guid.NewGuid(), personId = Guid.NewGuid();
            m_Backend.AddCore(new UserMasterEntry { user_id = 5, first_name = "Ann", last_name = "Auditor" },
                new Enterprise { enterprise_id = "E1", enterprise_name = "North", delete_ind = "N" },
                Backend.Person(personId, "Pat", "Patient"));
            string data = "{\"\"process_id\"\":7,\"\"event_data_trail\"\":[{\"\"field\"\":\"\"b\"\",\"\"description\"\":\"\"\"\",\"\"old_value\"\":\"\"1\"\",\"\"new_value\"\":\"\"2\"\"},{\"\"field\"\":\"\"a\"\",\"\"description\"\":\"\"\"\",\"\"old_value\"\":\"\"\"\",\"\"new_value\"\":\"\"x\"\"}]}";
            m_Csv = "event_id,category_id,action_id,event_timestamp,enterprise_id,practice_id,message,hash,userid,patient_id,encounter_id,data\n"
                + $"{eventId},1,100,2024-03-10 12:00:00,E1,P1,viewed chart,H1,5,{personId},,\"{data}\"\n";
            m_Statuses.Enqueue("RUNNING");
            m_Statuses.Enqueue("SUCCEEDED");

            List<AuditReportTool.Model.AuditReport.AuditEvent> events;
            using (var engine = m_Backend.Resolve<ICasAuditReportsEngine>())
                events = engine.GetAuditEventsByQueryId("Q-42", Token, m_Url, 10).Result;

            var row = Assert.Single(events);
            Assert.Equal(new object[] { eventId, "viewed chart", "H1", "North", "Ann", "Patient", 7, 2 },
                new object[] { row.Id, row.EventMessage, row.HashCode, row.EnterpriseName, row.CreatedByUserFirstName, row.PersonLastName, row.ProcessId, row.DataTrailCount });
            Assert.Equal(new[] { "b", "a" }, row.DataTrail.Select(t => t.Field));
            Assert.Equal(new[] { "/audits?query_id=Q-42 token-1", "/audits?query_id=Q-42 token-1", "/result.csv " }, m_Requests);
        }

        [Fact]
        public void FailedQueryStopsPolling()
        {
            m_Statuses.Enqueue("FAILED");

            using (var engine = m_Backend.Resolve<ICasAuditReportsEngine>())
            {
                var error = Assert.ThrowsAny<Exception>(() => engine.GetAuditEventsByQueryId("Q-42", Token, m_Url, 10).Result);
                Assert.Contains("FAILED", error.InnerException.Message);
            }
            Assert.Single(m_Requests);
        }
    }
}
