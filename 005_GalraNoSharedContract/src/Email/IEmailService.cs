/*
 * Declares a disposable sender that takes one EmailInfo and returns a bool, alongside a settable
 * ErrorMessage.
 */
using System;
using GalraNo.Shared.Contract.Model;

namespace GalraNo.Shared.Contract.Email
{
    public interface IEmailService : IDisposable
    {
        string ErrorMessage { get; set; }
        bool SendMessage(EmailInfo info);
    }
}
