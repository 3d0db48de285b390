/*
 * Exercises WorkUnit0009's step that rewrites an immunization order file export agent's
 * IMM_CONSENT_FIELD option into a fixed five-key layout, based on the agent's
 * IMM_USE_CONSENT_OPTIONS flag. Each test creates the agent and both options, then calls the step
 * through reflection with the agent-name list. It checks both the returned note string and the
 * stored option value. The tested cases follow set rules. A "No" flag, or a missing or empty
 * ConsetTableName, yields the all-empty default. Otherwise whichever of ConsentFieldName or
 * PublicityFieldName has a value keeps it and gets modify_timestamp as its effective-date field,
 * and the other pair is blanked.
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
  internal class TestWorkUnit0009 : WorkUnitTestBase<WorkUnit0009>
  {
    /// <summary>
    /// This is the layout the step writes when consent use is off or no table name is usable: all
    /// five keys in a fixed order, each with an empty value. Key names, including ConsetTableName,
    /// must match the step's output character for character.
    /// </summary>
    private const string DefaultOptionValue = "{[ConsetTableName=]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}";
    private const string ImmUseConsentOption = "IMM_USE_CONSENT_OPTIONS";
    private const string ImmConsentFieldOption = "IMM_CONSENT_FIELD";

    [SetUp]
    protected override void SetUp()
    {
      base.SetUp();
      // The name has no Helpers.LastName suffix, so it appears verbatim in the expected note
      // strings below. Each test deletes the agent in its finally block so the next test can
      // create it again.
      AgentName = "WU0009_ImmunizationOrderFileExportAgent";
      // The step is given the list of agent names rather than a single name, so the agent must be
      // in AgentNames before the call.
      AgentNames.Add(AgentName);
      AgentType = "Immunization Order File Export Agent";
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_NO()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "No");
        // Here a table name and a consent field are both present, but the "No" flag set above
        // discards them and the default layout is still expected.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}");
        // The returned string is the step's note for the update. It is compared whole, including
        // the period after the value.
        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual($"Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {DefaultOptionValue}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo(DefaultOptionValue));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsetTableName_NotFound()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // The ConsetTableName key is absent altogether, and the expected result is the same
        // default as in the "No" case.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsentFieldName=consent_ind]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual($"Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {DefaultOptionValue}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo(DefaultOptionValue));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsetTableNameValue_NotFound()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // The key is present with an empty value. The expected result shows this is handled the
        // same way as an absent key.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=]}{[ConsentFieldName=consent_ind]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual($"Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {DefaultOptionValue}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo(DefaultOptionValue));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsentFieldName_NotFound_And_PublicityFieldNameValue_Available()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // Table name and publicity field are present and the consent field is absent. The expected
        // output keeps the table and publicity names and blanks both consent keys. It also fills
        // PublicityCodeEffectiveDateField with modify_timestamp, which never appears in the input.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=immunization_consent_]}{[PublicityFieldName=publicity_code]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual("Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {[ConsetTableName=immunization_consent_]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=publicity_code]}{[PublicityCodeEffectiveDateField=modify_timestamp]}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo("{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=publicity_code]}{[PublicityCodeEffectiveDateField=modify_timestamp]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsentFieldNameValue_NotFound_And_PublicityFieldNameValue_Available()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // ConsentFieldName is present but empty, yet the expected output matches the previous case
        // exactly. So empty and absent are equivalent for this key too.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=]}{[PublicityFieldName=publicity_code]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual("Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {[ConsetTableName=immunization_consent_]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=publicity_code]}{[PublicityCodeEffectiveDateField=modify_timestamp]}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo("{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=publicity_code]}{[PublicityCodeEffectiveDateField=modify_timestamp]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsentFieldNameAnValue_And_PublicityFieldName_NotFound()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // This is the mirror case: the consent field is set and the publicity key is absent.
        // ConsentEffectiveDateField therefore receives modify_timestamp, and both publicity keys
        // are written empty.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual("Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo("{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    [Test]
    public void Call_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent_IMM_Consent_Option_Set_To_Yes_And_ConsentFieldNameAnValue_And_PublicityFieldNameValue_NotFound()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
        DBHelpers.CreateOptionForAgent(AgentName, ImmUseConsentOption, "Yes");
        // An empty PublicityFieldName must give the same result as the absent key in the previous
        // test.
        DBHelpers.CreateOptionForAgent(AgentName, ImmConsentFieldOption, "{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}{[PublicityFieldName=]}");

        string expectedNotes = Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent();
        string optionValue = GetOptionValueFromConfigurationOptions(ImmConsentFieldOption);

        Assert.AreEqual("Option 'IMM_CONSENT_FIELD' for WU0009_ImmunizationOrderFileExportAgent was updated successfully with value {[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}.", expectedNotes);
        Assert.That(optionValue, Is.EqualTo("{[ConsetTableName=immunization_consent_]}{[ConsentFieldName=consent_ind]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}"));
      }
      finally
      {
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    private string Run_UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent()
    {
      // The step is found as a non-public instance method taking a DatabaseClient and a
      // List<string>. The looked-up name ends in "Agents", unlike this wrapper's name.
      MethodInfo methodToTest = GetMethodToTest("UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgents", new[] { typeof(DatabaseClient), typeof(List<string>) }, BindingFlags.Instance | BindingFlags.NonPublic);
      // Returns the step's note string for the caller to assert on. The option value itself is
      // read separately from the database.
      return InvokeTestMethod<string>(methodToTest, DbClient, AgentNames);
    }
  }
}
