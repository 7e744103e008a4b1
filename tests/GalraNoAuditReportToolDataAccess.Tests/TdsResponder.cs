using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace GalraNo.AuditReportTool.DataAccess.Tests
{
    /// <summary>
    /// Plays SQL Server's part on 127.0.0.1 for the SqlClient connection DatabaseClient opens (TDS 7.4,
    /// no TLS, any SQL login): every statement, a batch or an sp_executesql call, is answered as done
    /// with one row. Statements sent inside a transaction are held until it commits, then kept in
    /// Committed; a rollback drops them.
    /// </summary>
    internal sealed class TdsResponder : IDisposable
    {
        private readonly TcpListener m_Listener = new TcpListener(IPAddress.Loopback, 0);

        public TdsResponder()
        {
            m_Listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        /// <summary>The data source, "127.0.0.1,port".</summary>
        public string Server => "127.0.0.1," + ((IPEndPoint)m_Listener.LocalEndpoint).Port;

        public List<string> Committed { get; } = new List<string>();

        public void Dispose()
        {
            m_Listener.Stop();
        }

        private void Accept()
        {
            try
            {
                while (true)
                {
                    TcpClient client = m_Listener.AcceptTcpClient();
                    new Thread(() => Serve(client)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException)
            {
                // Stopped.
            }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            {
                try
                {
                    NetworkStream stream = client.GetStream();
                    List<string> pending = null;
                    for (byte[] message = ReadMessage(stream, out byte type); message != null; message = ReadMessage(stream, out type))
                    {
                        var reply = new MemoryStream();
                        int headers = message.Length >= 4 ? BitConverter.ToInt32(message, 0) : 0;
                        switch (type)
                        {
                            case 0x12: // pre-login: version 15.0.2000, encryption not supported
                                reply.Write(new byte[] { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF, 15, 0, 7, 0xD0, 0, 0, 2, 0, 0 }, 0, 30);
                                break;
                            case 0x10: // login: database, collation and packet size, then the acknowledgement
                                Token(reply, 0xE3, Bytes(new byte[] { 1 }, BVar("NGProd"), BVar("master")));
                                Token(reply, 0xE3, new byte[] { 7, 5, 9, 4, 0xD0, 0, 0x34, 0 });
                                Token(reply, 0xE3, Bytes(new byte[] { 4 }, BVar("4096"), BVar("4096")));
                                Token(reply, 0xAD, Bytes(new byte[] { 1, 0x74, 0, 0, 4 }, BVar("Microsoft SQL Server"), new byte[] { 15, 0, 7, 0xD0 }));
                                Done(reply, 0, 0);
                                break;
                            case 0x0E: // transaction manager: begin (5) opens transaction 1, commit (7) keeps what it held
                                int request = BitConverter.ToUInt16(message, headers);
                                if (request == 7) lock (Committed) Committed.AddRange(pending);
                                pending = request == 5 ? new List<string>() : null;
                                Token(reply, 0xE3, request == 5 ? new byte[] { 8, 8, 1, 0, 0, 0, 0, 0, 0, 0, 0 } : new byte[] { (byte)(request == 7 ? 9 : 10), 0, 8, 1, 0, 0, 0, 0, 0, 0, 0 });
                                Done(reply, 0, 0);
                                break;
                            case 1: // SQL batch
                            case 3: // remote procedure call: sp_executesql, the statement its first parameter
                                string statement = type == 1 ? Encoding.Unicode.GetString(message, headers, message.Length - headers) : RpcStatement(message, headers);
                                if (pending != null) pending.Add(statement);
                                else lock (Committed) Committed.Add(statement);
                                Done(reply, 0x10, 1);
                                break;
                            default: // attention and anything else
                                Done(reply, (ushort)(type == 6 ? 0x20 : 0), 0);
                                break;
                        }
                        byte[] body = reply.ToArray();
                        stream.Write(Bytes(new byte[] { 4, 1, (byte)((body.Length + 8) >> 8), (byte)((body.Length + 8) & 0xFF), 0, 0, 1, 0 }, body), 0, body.Length + 8);
                    }
                }
                catch (IOException)
                {
                    // The client has gone.
                }
            }
        }

        // The procedure (a name, or 0xFFFF and its number) and the option flags, then the first
        // parameter: its name, status and nvarchar type (maximum length, collation), then its text.
        private static string RpcStatement(byte[] message, int offset)
        {
            int nameLength = BitConverter.ToUInt16(message, offset);
            offset += (nameLength == 0xFFFF ? 4 : 2 + 2 * nameLength) + 2;
            offset += 1 + 2 * message[offset] + 1 + 8;
            return Encoding.Unicode.GetString(message, offset + 2, BitConverter.ToUInt16(message, offset));
        }

        // The packets of one message joined, or null when the client has gone.
        private static byte[] ReadMessage(Stream stream, out byte type)
        {
            var body = new MemoryStream();
            type = 0;
            while (true)
            {
                byte[] header = ReadN(stream, 8);
                if (header == null) return null;
                type = header[0];
                byte[] part = ReadN(stream, (header[2] << 8 | header[3]) - 8);
                if (part == null) return null;
                body.Write(part, 0, part.Length);
                if ((header[1] & 1) != 0) return body.ToArray();
            }
        }

        private static byte[] ReadN(Stream stream, int count)
        {
            var data = new byte[count];
            for (int read = 0, got; read < count; read += got)
            {
                got = stream.Read(data, read, count - read);
                if (got <= 0) return null;
            }
            return data;
        }

        private static void Token(Stream reply, byte token, byte[] body)
        {
            reply.Write(Bytes(new[] { token }, BitConverter.GetBytes((ushort)body.Length), body), 0, body.Length + 3);
        }

        private static void Done(Stream reply, ushort status, long rows)
        {
            reply.Write(Bytes(new byte[] { 0xFD }, BitConverter.GetBytes(status), new byte[] { 0, 0 }, BitConverter.GetBytes(rows)), 0, 13);
        }

        private static byte[] BVar(string text)
        {
            return Bytes(new[] { (byte)text.Length }, Encoding.Unicode.GetBytes(text));
        }

        private static byte[] Bytes(params byte[][] parts)
        {
            return parts.SelectMany(part => part).ToArray();
        }
    }
}
