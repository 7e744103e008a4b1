/*
 * Payload-free Prism event published once a login validates successfully.
 */
using Prism.Events;

namespace GalraNo.Enterprise.UserLogin.Events
{
    public class LoginSuccessFulEvent : PubSubEvent
    {
    }
}
