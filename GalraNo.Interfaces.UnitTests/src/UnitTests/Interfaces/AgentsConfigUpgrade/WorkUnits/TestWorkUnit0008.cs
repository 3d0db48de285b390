/*
 * Checks through reflection that WorkUnit0008's private UpdateCodingSystemStrings step rewrites
 * the "[ICD=" token in an agent's CODING_SYSTEM_STRINGS option to "[ICD9=" and leaves values
 * without that token unchanged. Each test creates a TCP/IP export agent with one option row and
 * runs the step against the shared DbClient. It then reads the option back and deletes the agent
 * and its options in a finally block, so cleanup also runs when an assertion fails.
 */
using System;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
  [TestFixture]
  public class TestWorkUnit0008 : WorkUnitTestBase<WorkUnit0008>
  {
    [SetUp]
    protected override void SetUp()
    {
      base.SetUp();
      AgentType = "Demographics and EPM Appointment TCP/IP Export Agent";
    }

    [Test]
    public void ShouldShould_Update_Coding_System_Strings()
    {
      AgentName = $"ShouldShould_Update_Coding_System_Strings{Helpers.LastName}";

      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        // The value holds one "[ICD=" token, so the expected result differs only by the inserted
        // 9: "{[[ICD=xyz]..." becomes "{[[ICD9=xyz]...".
        DBHelpers.CreateOptionForAgent(AgentName, "CODING_SYSTEM_STRINGS", "{[[ICD=xyz][ABC=123]}");

        Run_UpdateCodingSystemStrings();
        string codingSystemString = GetOptionValueFromConfigurationOptions("CODING_SYSTEM_STRINGS");

        Assert.That(codingSystemString, Is.EqualTo("{[[ICD9=xyz][ABC=123]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void ShouldNot_Update_Coding_System_Strings()
    {
      AgentName = $"ShouldNot_Update_Coding_System_Strings{Helpers.LastName}";

      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        // No "[ICD=" substring occurs here, because in "[ICD9=" and "[ICD10=" a digit follows
        // "[ICD" rather than "=". The stored value must therefore come back unchanged.
        DBHelpers.CreateOptionForAgent(AgentName, "CODING_SYSTEM_STRINGS", "{[[ICD9=555][ICD10=xyz][ABC=123]}");

        Run_UpdateCodingSystemStrings();
        string codingSystemString = GetOptionValueFromConfigurationOptions("CODING_SYSTEM_STRINGS");

        Assert.That(codingSystemString, Is.EqualTo("{[[ICD9=555][ICD10=xyz][ABC=123]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    private void Run_UpdateCodingSystemStrings()
    {
      // The step is found as a non-public instance method whose parameters must be exactly a
      // DatabaseClient and two strings.
      MethodInfo methodToTest = GetMethodToTest("UpdateCodingSystemStrings", new[] { typeof(DatabaseClient), typeof(string), typeof(string) }, BindingFlags.Instance | BindingFlags.NonPublic);
      // The old token is passed before the new one.
      InvokeTestMethod<string>(methodToTest, DbClient, "[ICD=", "[ICD9=");
    }
  }
}
