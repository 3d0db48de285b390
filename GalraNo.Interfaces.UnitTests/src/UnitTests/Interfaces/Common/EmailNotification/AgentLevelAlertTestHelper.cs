/*
 * Concrete AgentLevelAlert subclass adding no members, used as the tests' instance.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    using GalraNo.Interfaces.Common.EmailNotification;

    public class AgentLevelAlertTestHelper : AgentLevelAlert
    {
    }
}
