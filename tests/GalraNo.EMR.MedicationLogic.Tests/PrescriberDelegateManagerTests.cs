using System;
using System.Collections;
using GalraNo.Data;
using GalraNo.EMR.BusinessLogic.Medication;
using GalraNo.EMR.Data.Medication;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>PrescriberDelegateManager.ValidateDelegate as the send and print screens call it before sending.</summary>
    public class PrescriberDelegateManagerTests
    {
        public PrescriberDelegateManagerTests()
        {
            Database.Ready();
        }

        private static PrescriberDelegateManager Manager()
        {
            return new PrescriberDelegateManager
            {
                EnterpriseId = Database.Enterprise, PracticeId = Database.Practice, UserId = Database.User.ToString(), AllowPrescribingDelegates = true
            };
        }

        private static MedicationData Med(Guid providerId)
        {
            return new MedicationData { Id = Database.AddMedication(providerId, false), PersonId = Database.PersonId.ToString() };
        }

        [Fact]
        public void DelegateWithoutErxRightsIsForcedToFax()
        {
            Database.Exec("DELETE FROM prescriber_delegate WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
            Database.Exec("INSERT INTO prescriber_delegate (practice_id, provider_id, user_id, erx_ind, print_fax_ind) VALUES (@p, @prov, @u, 'N', 'Y')",
                new SmartParam("@p", Database.Practice), new SmartParam("@prov", Database.OtherProviderId), new SmartParam("@u", Database.User));
            MedicationData own = Med(Database.ProviderId), other = Med(Database.OtherProviderId);
            var meds = new ArrayList { own, other };
            string error;

            Assert.False(Manager().ValidateDelegate(meds, false, out error));

            Assert.Equal(2, meds.Count);
            Assert.Equal(SendMethodEnum.Fax, other.SendMethod);
            Assert.Equal(SendMethodEnum.None, own.SendMethod);
            Assert.Contains("will be forced to fax", error);
        }

        [Fact]
        public void NonDelegateCannotSendForAProviderWhoRequiresDelegates()
        {
            Database.Exec("DELETE FROM prescriber_delegate WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
            MedicationData other = Med(Database.OtherProviderId);
            var meds = new ArrayList { other };
            string error;

            Assert.False(Manager().ValidateDelegate(meds, true, out error));
            Assert.Empty(meds);
            Assert.Contains("Only users who are selected as prescribing delegates", error);
        }

        [Fact]
        public void ProviderPreferenceZeroNeedsNoDelegates()
        {
            Database.Exec("DELETE FROM user_pref WHERE practice_id = @p AND item_name = @n", new SmartParam("@p", Database.Practice),
                new SmartParam("@n", GalraNo.EMR.Data.Common.UserPreferenceDataAccess.C_REQUIRES_DELEGATES));
            Assert.True(Manager().ProviderRequiresDelegates(Database.OtherProviderId.ToString()));
            Database.Exec("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) VALUES (@e, @p, @u, @n, '0')",
                new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.OtherProviderUser),
                new SmartParam("@n", GalraNo.EMR.Data.Common.UserPreferenceDataAccess.C_REQUIRES_DELEGATES));
            try
            {
                Assert.False(Manager().ProviderRequiresDelegates(Database.OtherProviderId.ToString()));
                Assert.False(Manager().ProviderRequiresDelegates(Database.ProviderId.ToString()));
            }
            finally
            {
                Database.Exec("DELETE FROM user_pref WHERE practice_id = @p AND item_name = @n", new SmartParam("@p", Database.Practice),
                    new SmartParam("@n", GalraNo.EMR.Data.Common.UserPreferenceDataAccess.C_REQUIRES_DELEGATES));
            }
        }
    }
}
