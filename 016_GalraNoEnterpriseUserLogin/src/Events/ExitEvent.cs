/*
 * Payload-free Prism event the login view model publishes to request exit.
 */
using Prism.Events;

namespace GalraNo.Enterprise.UserLogin.Events
{
    public class ExitEvent : PubSubEvent
    {
    }
}
