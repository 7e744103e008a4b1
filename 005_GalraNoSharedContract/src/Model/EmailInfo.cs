/*
 * Carries everything needed for one message: sender and receiver addresses, subject, body, server
 * host and port, credentials and attachment list, plus byte-backed enums for the authentication
 * mode and mail type.
 */
using System.Collections.Generic;

namespace GalraNo.Shared.Contract.Model
{
    public class EmailInfo
    {
        public string SenderEmailAddress { get; set; }
        public string MailSubject { get; set; }
        public string MailContent { get; set; }
        public string Host { get; set; }
        public int Port { get; set; }
        public string ReceiverEmailAddress { get; set; }
        /// <summary>
        /// Anonymous is 0, so an EmailInfo whose Authentication is never set defaults to Anonymous.
        /// </summary>
        public AuthenticationType Authentication { get; set; }
        public string Credential { get; set; }
        public string CredentialName { get; set; }
        public IList<string> Attachments { get; set; }
    }

    public enum AuthenticationType : byte
    {
        Anonymous = 0,
        Basic,
        Windows
    }

    public enum MailType : byte
    {
        None = 0,
        MailKit
    }
}
