/*
 * Runs WorkUnitIncludePatientDiagnosis's option update on the test database. It then checks that
 * every Include_Patient_Diagnosis_In_Problems_Section row holds Yes or No, by comparing the count
 * of all such rows with the count of rows holding either value.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    internal class TestWorkUnitIncludePatientDiagnosis : WorkUnitTestBase<WorkUnitIncludePatientDiagnosis>
    {
        [Test]
        public void UpdatedIncludePatientDiagnosisOptionValues()
        {
            WorkUnit.UpdateIncludePatientDiagnosisOption(DbClient);
            // Equal counts mean no row holds another value. This also passes when no rows exist,
            // since both counts are then 0.
            Assert.That(CountCcdExportAgent() == CountIncludePatientDiagnosisKeyValue());
        }

        private int CountCcdExportAgent()
        {
            // Counts every option row for this key, whatever its value.
            return DbClient.ExecuteSmartValue("Select count(*) from configuration_options where key_name ='Include_Patient_Diagnosis_In_Problems_Section'").GetInt32();
        }

        private int CountIncludePatientDiagnosisKeyValue()
        {
            return
                DbClient.ExecuteSmartValue("Select count(*) from configuration_options where key_name ='Include_Patient_Diagnosis_In_Problems_Section' and option_value in ('Yes', 'No')")
                        .GetInt32();
        }
    }
}
