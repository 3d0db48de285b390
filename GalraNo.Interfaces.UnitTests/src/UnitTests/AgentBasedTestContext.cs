/*
 * Builds a shared test context around one input, event-driven agent that uses the test database
 * connection settings, then turns off the exception handler's GUI. setupContext calls
 * SetupAgentInfo before SetAgentOptions, because SetAgentOptions writes into AgentInfo.Options and
 * would hit a null field if run first. Both steps are virtual, so a derived context can swap the
 * agent or its options. Teardown runs the base cleanup first, then disposes the agent and clears
 * the field.
 */
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public abstract class AgentBasedTestContext<T> : TestContext<T> where T : class
    {
        protected AgentInfo AgentInfo;

        public override void setupContext()
        {
            SetupAgentInfo();

            SetAgentOptions();

            // Turned off so that exception handling during unattended test runs does not try to
            // show a window.
            ExceptionHandler.ShowGUI = false;
        }

        protected virtual void SetupAgentInfo()
        {
            AgentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                                                              new SubClassAgentOptions(),
                                                              DBInfo.Instance.DSN,
                                                              DBInfo.Instance.Login,
                                                              DBInfo.Instance.Password,
                                                              null,
                                                              AgentBehaviorInfo.DirectionEnum.INPUT,
                                                              AgentBehaviorInfo.DTLFormatEnum.XML_OUTPUT,
                                                              AgentBehaviorInfo.ProcessingTypeEnum.EVENT_DRIVEN);
        }

        protected virtual void SetAgentOptions()
        {
            IConfiguration configuration = AgentInfo.Options;
            // Stored as a numeric NGValue of 0, not a string.
            configuration["Interface_User_Id"] = new NGValue(0);
        }

        public override void tearDownContext()
        {
            base.tearDownContext();

            // The null check lets teardown run without error when setup failed before AgentInfo
            // was assigned, or when teardown runs twice.
            if (AgentInfo != null)
            {
                AgentInfo.Dispose();
                AgentInfo = null;
            }
        }
    }
}
