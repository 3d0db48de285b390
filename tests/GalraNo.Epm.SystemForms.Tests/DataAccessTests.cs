using System;
using System.Collections.Generic;
using GalraNo.BusinessEntity;
using GalraNo.Data;
using GalraNo.DataAccess;
using Xunit;

namespace GalraNo.Epm.SystemForms.Tests
{
    // 007: payer search (payer_mstr), user preferences (preference_list), code tables (code_tables).
    public class DataAccessTests : IDisposable
    {
        private const string PayerA = "a7000000-0000-0000-0000-000000000001";
        private const string PayerB = "a7000000-0000-0000-0000-000000000002";
        private const string PayerGone = "a7000000-0000-0000-0000-000000000003";
        private const int PrefUser = 97001;
        private const string CodeType = "h007_test_type";

        public DataAccessTests()
        {
            Clean();
            Database.Run("INSERT INTO payer_mstr (payer_id, payer_name, address_line_1, address_line_2, city, state, zip, contact_last_name, contact_first_name, contact_middle_name, contact_phone, contact_ext, contact_fax, delete_ind) VALUES " +
                "('" + PayerA + "', 'H007 Mutual Health  ', '1 Main St', '', 'Springfield', 'IL', '62701', 'Doe', 'Jane', 'Q', '2175550100', '12', '2175550101', 'N'), " +
                "('" + PayerB + "', 'H007 Blue Plan', '9 Oak Ave', 'Suite 4', 'Peoria', 'IL', '61602', 'Roe', 'Rick', '', '3095550100', '', '', 'N'), " +
                "('" + PayerGone + "', 'H007 Mutual Closed', '', '', '', 'IL', '', '', '', '', '', '', '', 'Y')");
            Database.Run("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (@t, 'B', 'Beta', 'N'), (@t, 'A', 'Alpha', 'N'), (@t, 'X', 'Retired', 'Y')",
                new SmartParam("@t", CodeType));
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            Database.Run("DELETE FROM payer_mstr WHERE payer_id IN ('" + PayerA + "', '" + PayerB + "', '" + PayerGone + "')");
            Database.Run("DELETE FROM preference_list WHERE user_id = @u", new SmartParam("@u", PrefUser));
            Database.Run("DELETE FROM code_tables WHERE code_type LIKE 'h007_%'");
        }

        [Fact]
        public void PayerSearchByNameFindsTheLivePayersTrimmed()
        {
            List<ISearchResult> found = PayerDAL.GetAllPayers(new PayerDAL.SearchParameters { payer_name = "H007 Mutual" });

            ISearchResult payer = Assert.Single(found);
            Assert.Equal(PayerA, payer.ID);
            Assert.Equal("H007 Mutual Health", payer.Name);
            Assert.Equal("Springfield", payer.City);
            Assert.Equal("12", payer.Ext);
        }

        [Fact]
        public void PayerSearchTakesAsteriskAsWildcardAndCombinesFields()
        {
            List<ISearchResult> found = PayerDAL.GetAllPayers(new PayerDAL.SearchParameters { payer_name = "H007*Plan", state = "IL" });

            Assert.Equal(PayerB, Assert.Single(found).ID);
            Assert.Empty(PayerDAL.GetAllPayers(new PayerDAL.SearchParameters { payer_name = "H007*Plan", city = "Springfield" }));
        }

        [Fact]
        public void PayerByIdSkipsDeletedAndUnknownPayers()
        {
            Assert.Equal("H007 Blue Plan", PayerDAL.GetPayerByID(PayerB).Name);
            Assert.Null(PayerDAL.GetPayerByID(PayerGone));
            Assert.Null(PayerDAL.GetPayerByID(string.Empty));
        }

        [Fact]
        public void PreferenceIsSavedThenReadBackAndOverwritten()
        {
            string value;
            Assert.False(UniversalPreferencesDAL.GetPreferenceValue(41, PrefUser, out value));
            Assert.Equal(string.Empty, value);

            UniversalPreferencesDAL.SetPreferenceValue(41, "first", PrefUser);
            UniversalPreferencesDAL.SetPreferenceValue(41, "second", PrefUser);

            Assert.True(UniversalPreferencesDAL.GetPreferenceValue(41, PrefUser, out value));
            Assert.Equal("second", value);
            Assert.False(UniversalPreferencesDAL.GetPreferenceValue(42, PrefUser, out value));
        }

        [Fact]
        public void CodeTablesListLiveCodesOfOneType()
        {
            Dictionary<string, string> codes = new CodeTablesDbHelper().GetCodeTables(CodeType);

            Assert.Equal(2, codes.Count);
            Assert.Equal("Alpha", codes["A"]);
            Assert.Equal("Beta", codes["B"]);
            Assert.Empty(new CodeTablesDbHelper().GetCodeTables("h007_none"));
        }

        [Fact]
        public void CodeTablesRefuseARepeatedCode()
        {
            Database.Run("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (@t, 'A', 'Alpha again', 'N')", new SmartParam("@t", CodeType));

            Assert.Throws<ArgumentException>(() => new CodeTablesDbHelper().GetCodeTables(CodeType));
        }
    }
}
