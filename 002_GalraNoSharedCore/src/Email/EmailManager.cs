/*
 * Sends plain-text e-mail with optional attachments over SMTP through MailKit. Callers get an
 * IEmailService from EmailFactory and call SendMessage. SendMessage validates the EmailInfo, turns
 * its receiver list into a set of addresses, builds a MIME message from that set and sends it over
 * a connection kept open between calls. Validation problems and send exceptions do not throw:
 * their text goes into ErrorMessage and SendMessage returns false. Validation stores the receiver
 * set on the instance and message building reads it, so validation must run first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using MailKit;
using MailKit.Net.Smtp;
using MailKit.Security;
using MimeKit;
using GalraNo.Shared.Contract.Email;
using GalraNo.Shared.Contract.Model;
using GalraNo.Shared.Core.Email;

namespace GalraNo.Shared.Core.Email
{
    public class EmailFactory
    {
        /// <summary>
        /// Holds a single MailKitEmailService for MailType.MailKit, so every caller asking for that
        /// type shares one instance, with its open connection, its send lock and its ErrorMessage.
        /// </summary>
        static readonly Dictionary<MailType, IEmailService> Collection = new Dictionary<MailType, IEmailService>
      {
        {MailType.MailKit, new MailKitEmailService ()}
      };

        /// <summary>
        ///     Returns the e-mail service registered for the given mail type; otherwise a MailKit based service.
        /// </summary>
        public static IEmailService CreateEmailSender(MailType type)
        {
            // A type not in Collection gets a new MailKitEmailService on each call, with its own
            // SMTP client.
            if (!Collection.ContainsKey(type))
            {
                return new MailKitEmailService();
            }

            return Collection[type];
        }
    }
    
    /// <summary>
    /// Keeps one SMTP client and reuses its connection and authentication between sends to the
    /// same host with the same credentials until disposed; one send runs at a time.
    /// </summary>
    internal class MailKitEmailService : IEmailService, IDisposable
    {
        private ISmtpClient _smtpClient;
        private bool _disposedValue;
        /// <summary>
        /// Receiver addresses parsed by ValidateReceiverEmailAddresses and read by BuildMessage
        /// later in the same send.
        /// </summary>
        private HashSet<string> _emailAddresses;
        private readonly object _sendLock = new object();
        /// <summary>
        /// Boxed tuple of host, port, credential name and credential from the last send, compared
        /// by value to decide whether the open connection can be reused.
        /// </summary>
        private object _connectionSettings;

        /// <summary>
        /// Gets or sets the message.
        /// </summary>
        /// <value>The message.</value>
        public string ErrorMessage { get; set; }

        public MailKitEmailService()
          : this(new SmtpClient())
        {
        }

        internal MailKitEmailService(ISmtpClient smtpClient)
        {
            _smtpClient = smtpClient ?? throw new ArgumentNullException(nameof(smtpClient));
        }
        
        /// <summary>
        ///     Builds and sends an e-mail message.
        /// </summary>
        /// <returns>If successful, True; otherwise, False.</returns>
        public bool SendMessage(EmailInfo info)
        {
            if (info == null) throw new ArgumentNullException(nameof(info));

            // The lock runs one send at a time, because each send writes ErrorMessage,
            // _emailAddresses and the SMTP client's state.
            lock (_sendLock)
            {
            ErrorMessage = string.Empty;
            // Windows authentication is turned away before validation, so the result is false with
            // ErrorMessage left empty.
            if (info.Authentication == AuthenticationType.Windows) return false;
            try
            {
                // After Dispose sets the client to null, a later send creates a new one.
                _smtpClient ??= new SmtpClient();
                
                // Each validator appends to ErrorMessage; any text at all counts as failure and is
                // what the caller reads.
                if (IsInvalidEmailInfo(info)) return false;
                var message = BuildMessage(info, _emailAddresses);
                SendEmail(message, info);
                return true;
            }
            catch (Exception ex)
            {
                // Connection, login and send failures land here; Wait wraps them in an
                // AggregateException, and that exception's message is the one stored.
                ErrorMessage = ex.Message;
                return false;
            }
            }
        }
        
        private void SendEmail(MimeMessage message, EmailInfo info)
        {
            var settings = (info.Host, info.Port, info.CredentialName, info.Credential);
            // Value tuples compare field by field, so a change of host, port or credentials drops
            // the current connection; otherwise the connection and its login are reused.
            if (_smtpClient.IsConnected && !Equals(_connectionSettings, settings))
                _smtpClient.Disconnect(true);
            _connectionSettings = settings;
            if (!_smtpClient.IsConnected)
                _smtpClient.ConnectAsync(info.Host, info.Port, SecureSocketOptions.StartTls).Wait();
            if (!_smtpClient.IsAuthenticated)
                _smtpClient.AuthenticateAsync(new SaslMechanismLogin(new System.Net.NetworkCredential(info.CredentialName, info.Credential))).Wait();

            _smtpClient.SendAsync(message).Wait();
        }

        private static MimeMessage BuildMessage(EmailInfo info, HashSet<string> emailAddresses)
        {
            var message = new MimeMessage();
            message.From.Add(new MailboxAddress(info.SenderEmailAddress, info.SenderEmailAddress));

            // Each receiver address serves as both display name and mailbox.
            emailAddresses.ToList()
                .ForEach(emailAddress => message.To.Add(new MailboxAddress(emailAddress, emailAddress)));

            message.Subject = info.MailSubject;

            var builder = new BodyBuilder { TextBody = info.MailContent };
            AddAttachments(info, builder);

            message.Body = builder.ToMessageBody();

            return message;
        }
        
        private static void AddAttachments(EmailInfo info, BodyBuilder builder)
        {
            if (info.Attachments == null || !info.Attachments.Any()) return;

            for (var index = 0; index <= info.Attachments.Count - 1; index++)
            {
                builder.Attachments.Add(info.Attachments[index]);
            }
        }

        private bool IsInvalidEmailInfo(EmailInfo info)
        {
            ValidateHost(info);
            ValidateSenderEmailAddress(info);
            ValidateReceiverEmailAddresses(info);
            return ErrorMessage.Length > 0;
        }

        private void ValidateReceiverEmailAddresses(EmailInfo info)
        {
            if (string.IsNullOrWhiteSpace(info.ReceiverEmailAddress))
            {
                ErrorMessage += " To Addresses cannot be blank." + Environment.NewLine;
                return;
            }

            info.ReceiverEmailAddress = info.ReceiverEmailAddress.Trim().Replace(";", ",");
            _emailAddresses = info.ReceiverEmailAddress.Split(',')
                .ToList()
                .Select(email => email.Trim())
                .ToHashSet();

            foreach (var address in _emailAddresses)
            {
                // Unlike the sender, receiver entries are only checked for being blank, which
                // catches empty items such as the one between two adjacent commas.
                if (string.IsNullOrWhiteSpace(address))
                    ErrorMessage += " '" + address + " is not a valid To Address; full address list = [" + info.ReceiverEmailAddress + "]." + Environment.NewLine;
            }
        }

        private void ValidateSenderEmailAddress(EmailInfo info)
        {
            if (string.IsNullOrWhiteSpace(info.SenderEmailAddress))
            {
                ErrorMessage += " From Address cannot be blank." + Environment.NewLine;
                return;
            }

            if (!IsValidEmailAddress(info.SenderEmailAddress))
                ErrorMessage += " From Address is not a valid e-mail address." + Environment.NewLine;
        }

        private void ValidateHost(EmailInfo info)
        {
            if (string.IsNullOrWhiteSpace(info.Host))
                ErrorMessage += " SMTP Server Name cannot be blank." + Environment.NewLine;

            if (info.Authentication == AuthenticationType.Basic &&
                string.IsNullOrWhiteSpace(info.CredentialName))
                ErrorMessage +=
                    " User Name cannot be blank when the Authentication Type is Basic." + Environment.NewLine;
        }

        private static bool IsValidEmailAddress(string emailAddress)
        {
            var rx = new Regex(@"^[\w][\w\.-]*[\w]@[\w][\w\.-]*[\w]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$");
            return rx.IsMatch(emailAddress);
        }
        
        /// <summary>
        /// Runs once: it clears the address set, then disconnects and releases the SMTP client;
        /// later calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_disposedValue)
            {
                if (disposing)
                {
                    _emailAddresses?.Clear();
                    _emailAddresses = null;

                    _smtpClient?.Disconnect(true);
                    _smtpClient?.Dispose();
                    _smtpClient = null;
                }
                _disposedValue = true;
            }
        }
        
        public void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
        }
    }
}
