/*
 * Checks that the WorkUnit0013 step named in MethodNameToTest maps a Lab File Import Agent's
 * Set_Ordered_Elsewhere_Ind option from the old Yes/No values to Always/Never. Each test creates
 * the agent with an old value and runs the step through reflection with the agent-name list. It
 * reads the option back, then deletes the agent and its options in a finally block.
 */
using System;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System.Collections.Generic;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
  [TestFixture]
  internal class TestWorkUnit0013 : WorkUnitTestBase<WorkUnit0013>
  {
    private const string OptionValueNo = "No";
    private const string OptionValueNever = "Never";
    private const string OptionValueYes = "Yes";
    private const string OptionValueAlways = "Always";
    private const string KeyName = "Set_Ordered_Elsewhere_Ind";

    [SetUp]
    protected override void SetUp()
    {
      base.SetUp();
      AgentName = $"Call_UpdateOrderedElsewhereIndicator_{Helpers.LastName}";
      AgentNames.Add(AgentName);
      AgentType = "Lab File Import Agent";
      // MethodNameToTest is stored on the base class and read by Run_UpdateOrderedElsewhereInd, so
      // it must be set here before any test runs the step.
      MethodNameToTest = "UpdateOrderedElsewhereInd";
    }

    [Test]
    public void Call_UpdateOrderedElsewhereIndicator_OldOptionNo()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        // Old value "No", which the assertion below expects to become "Never".
        DBHelpers.CreateOptionForAgent(AgentName, KeyName, OptionValueNo);

        Run_UpdateOrderedElsewhereInd();

        string valueFromConfigurationOptions = GetOptionValueFromConfigurationOptions(KeyName);
        Assert.That(valueFromConfigurationOptions, Is.EqualTo(OptionValueNever));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateOrderedElsewhereIndicator_OldOptionYes()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        // Old value "Yes", which the assertion below expects to become "Always".
        DBHelpers.CreateOptionForAgent(AgentName, KeyName, OptionValueYes);

        Run_UpdateOrderedElsewhereInd();

        string valueFromConfigurationOptions = GetOptionValueFromConfigurationOptions(KeyName);
        Assert.That(valueFromConfigurationOptions, Is.EqualTo(OptionValueAlways));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    private void Run_UpdateOrderedElsewhereInd()
    {
      // The step is found as a non-public instance method taking a DatabaseClient and a
      // List<string>. Its string result is ignored because the test reads the option back from the
      // database.
      MethodInfo methodToTest = GetMethodToTest(MethodNameToTest, new[] { typeof(DatabaseClient), typeof(List<string>) }, BindingFlags.Instance | BindingFlags.NonPublic);
      InvokeTestMethod<string>(methodToTest, DbClient, AgentNames);
    }
  }
}
