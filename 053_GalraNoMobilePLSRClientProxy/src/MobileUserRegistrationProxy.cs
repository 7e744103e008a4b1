using System;

namespace GalraNo.Mobile.PLSR.ClientProxy
{
    /// <summary>
    /// Client of the mobile registration service: tells it that a user's account (new password)
    /// is ready for a mobile product ("Mobile", "NGGO"). The service is not on these machines, so
    /// a registration fails as an unreachable service does.
    /// </summary>
    public class MobileUserRegistrationProxy
    {
        public void RegisterUser(int userId, string application)
        {
            throw new InvalidOperationException("The mobile registration service is not available; user " + userId + " was not registered for " + application + ".");
        }
    }
}
