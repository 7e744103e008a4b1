// Stands in for the fingerprint reader's ActiveX control (AxBIOAUTHLib.AxBioAuth, the AxHost
// wrapper of BIOAUTHLib) used by 028 frmLogonSecure. No reader is attached here, so no scan
// result (OnUserAuthenticated) is ever raised.
using System;
using System.Windows.Forms;

namespace AxBIOAUTHLib
{
    public class _DBioAuthEvents_OnUserAuthenticatedEvent
    {
        /// <summary>0 when the fingerprint matched; negative codes say why not (-11 aborted, -32 not enrolled, -51/-72 cache).</summary>
        public int lResult;

        public _DBioAuthEvents_OnUserAuthenticatedEvent(int lResult)
        {
            this.lResult = lResult;
        }
    }

    public delegate void _DBioAuthEvents_OnUserAuthenticatedEventHandler(object sender, _DBioAuthEvents_OnUserAuthenticatedEvent e);

    public class AxBioAuth : Control
    {
        public event _DBioAuthEvents_OnUserAuthenticatedEventHandler OnUserAuthenticated;

        /// <summary>Releases the reader; none is attached here.</summary>
        public void Unload()
        {
        }
    }
}
