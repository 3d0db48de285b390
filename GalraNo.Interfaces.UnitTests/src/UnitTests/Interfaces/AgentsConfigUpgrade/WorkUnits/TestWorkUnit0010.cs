/*
 * Verifies WorkUnit0010's step that builds an agent's NAME_TYPE_CODE_STRINGS option from its
 * PATIENT_NAME_TYPE and MOTHERS_MAIDEN_NAME_TYPE options. In the expected values,
 * PATIENT_NAME_TYPE is copied into six name slots and MOTHERS_MAIDEN_NAME_TYPE into the seventh. A
 * missing source leaves its slots empty. Each test uses an agent name suffixed with
 * Helpers.LastName and creates only option rows for that name, with no CreateAgent call. It runs
 * the step through reflection and then deletes the name's agent and options.
 */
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
  internal class TestWorkUnit0010 : WorkUnitTestBase<WorkUnit0010>
  {
    /// <summary>
    /// This source option's value fills every slot except MothersMaidenName.
    /// </summary>
    private const string PatientNameTypeOption = "PATIENT_NAME_TYPE";
    private const string MothersMaidenNameTypeOption = "MOTHERS_MAIDEN_NAME_TYPE";

    [SetUp]
    protected override void SetUp()
    {
      base.SetUp();
      AgentType = "Immunization Order File Export Agent";
    }

    [Test]
    public void Call_UpdateNameTypeCode_When_Options_Found()
    {
      AgentName = $"TestWU0010_NameTypeCodeUpdateWithOptions{Helpers.LastName}";

      try
      {
        // Both sources are "L", so the expected string has L in all seven slots. The order is
        // fixed: the six patient-derived slots come first and MothersMaidenName comes last.
        DBHelpers.CreateOptionForAgent(AgentName, PatientNameTypeOption, "L");
        DBHelpers.CreateOptionForAgent(AgentName, MothersMaidenNameTypeOption, "L");
        Run_UpdateNameTypeCode();
        string nameTypeCodeStrings = GetOptionValueFromConfigurationOptions("NAME_TYPE_CODE_STRINGS");

        Assert.That(nameTypeCodeStrings, Is.EqualTo("{[PatientName=L]}{[NextOfKinName=L]}{[OrderEnteredBy=L]}{[OrderingProvider=L]}{[InsuredsName=L]}{[GuarantorsName=L]}{[MothersMaidenName=L]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateNameTypeCode_When_PatientNameTypeOption_NotFound()
    {
      AgentName = $"TestWU0010_NameTypeCodeUpdateWithNoPatientOption{Helpers.LastName}";

      try
      {
        // Only the mother's option exists. The first six slots must still be written, each with an
        // empty value, rather than left out.
        DBHelpers.CreateOptionForAgent(AgentName, MothersMaidenNameTypeOption, "L");
        Run_UpdateNameTypeCode();
        string nameTypeCodeStrings = GetOptionValueFromConfigurationOptions("NAME_TYPE_CODE_STRINGS");

        Assert.That(nameTypeCodeStrings, Is.EqualTo("{[PatientName=]}{[NextOfKinName=]}{[OrderEnteredBy=]}{[OrderingProvider=]}{[InsuredsName=]}{[GuarantorsName=]}{[MothersMaidenName=L]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateNameTypeCode_When_MothersMaidenNameTypeOption_NotFound()
    {
      AgentName = $"TestWU0010_NameTypeCodeUpdateWithNoMotherOption{Helpers.LastName}";

      try
      {
        // Only the patient option exists, so the six patient-derived slots read L and
        // MothersMaidenName is written empty.
        DBHelpers.CreateOptionForAgent(AgentName, PatientNameTypeOption, "L");
        Run_UpdateNameTypeCode();
        string optionValue = GetOptionValueFromConfigurationOptions("NAME_TYPE_CODE_STRINGS");

        Assert.That(optionValue, Is.EqualTo("{[PatientName=L]}{[NextOfKinName=L]}{[OrderEnteredBy=L]}{[OrderingProvider=L]}{[InsuredsName=L]}{[GuarantorsName=L]}{[MothersMaidenName=]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateNameTypeCode_When_MothersMaidenNameTypeOption_And_PatientNameTypeOption_NotFound()
    {
      AgentName = $"TestWU0010_NameTypeCodeUpdateWithNoOption{Helpers.LastName}";

      try
      {
        // With neither source option present, the test expects an empty string back for
        // NAME_TYPE_CODE_STRINGS, not seven empty slots.
        Run_UpdateNameTypeCode();
        string optionValue = GetOptionValueFromConfigurationOptions("NAME_TYPE_CODE_STRINGS");

        Assert.AreEqual(optionValue, "");
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    private void Run_UpdateNameTypeCode()
    {
      // SetUp here sets no agent name, so the name chosen by the test is added now. The step
      // receives AgentNames, so the name must be in it before the call.
      AgentNames.Add(AgentName);
      // The step is found as a non-public instance method taking a DatabaseClient and a
      // List<string>. Its string result is ignored; the outcome is read from the database.
      MethodInfo methodToTest = GetMethodToTest("UpdateNameTypeCode", new[] { typeof(DatabaseClient), typeof(List<string>) }, BindingFlags.Instance | BindingFlags.NonPublic);
      InvokeTestMethod<string>(methodToTest, DbClient, AgentNames);
    }
  }
}
