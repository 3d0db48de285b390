using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Shared.Letters;
using Xunit;

namespace GalraNo.Letters.Tests
{
    public class LetterTests
    {
        private static MITAREXMisc Misc()
        {
            var misc = new MITAREXMisc();
            misc.PracticeID = "0001";
            misc.EnterpriseID = "00001";
            misc.User = "1";
            misc.SilentMode = true;
            new LetterRepository(misc);
            return misc;
        }

        [Fact]
        public void BudgetLetterIsBuiltFromItsTypeTemplate()
        {
            Misc();
            Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>("FTBDGTFINAL");

            Assert.Equal("FTBDGTFINAL", letter.Letter_Type);
            Assert.Equal("Budget Final", letter.Name);
            Assert.Equal("*Budget Final", letter.Description);
            Assert.Equal("12", letter.Template);
            Assert.Equal("0001", letter.PracticeID);
            Assert.Equal("N", letter.DeleteIndicator);
            Assert.Equal("", letter.LetterBody);
        }

        [Fact]
        public void LetterBuiltFromTemplateIsSavedForThePractice()
        {
            using (var db = SnapshotTests.Open())
            {
                var misc = Misc();
                new DataRepositoryProcess(misc);
                Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>("FTBDGTMISSD");

                Assert.True(new LetterRepository(misc).CreateLetter(ref letter));

                using (var r = new SmartDataReader("SELECT name, letter_template, letter_object FROM forms WHERE form_id = @id AND practice_id = '0001'", db,
                    new[] { new SmartParam("@id", letter.FormID, System.Data.ParameterDirection.Input) }))
                {
                    Assert.True(r.Read());
                    Assert.Equal(letter.Name, ((NGValue)r["name"]).GetString());
                    Assert.StartsWith("budget missed payment", letter.Name.ToLower());
                    Assert.Equal("12", ((NGValue)r["letter_template"]).GetString());
                    Assert.NotEqual("", ((NGValue)r["letter_object"]).GetString());
                }
            }
        }

        [Fact]
        public void UnknownLetterTypeKeepsNoNameButGetsTheDefaults()
        {
            Misc();
            Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>("OTHER");

            Assert.Null(letter.Name);
            Assert.Equal("12", letter.Template);
            Assert.Equal("Y", letter.ReposTypeDefault);
        }

        [Fact]
        public void MergeFieldCodesTurnIntoAliasesAndBack()
        {
            var letter = new Letter
            {
                AliasTokenTable = new List<GalraNo.Shared.Letters.Utilities.AliasToken>
                {
                    new GalraNo.Shared.Letters.Utilities.AliasToken("3", "Patient Name", "person.last_name", "data")
                }
            };
            var control = new TXTextControl.TextControl();
            control.Text = "Dear ";
            control.Selection.Start = -1;
            var field = new TXTextControl.TextField("&Person.Last_Name&");
            Assert.True(control.TextFields.Add(field));

            GalraNo.Shared.Letters.Utilities.ReplaceTokens(ref control, ref letter);
            Assert.Equal("«Patient Name»", field.Text);
            Assert.Equal("Dear «Patient Name»", control.Text);

            GalraNo.Shared.Letters.Utilities.ReplaceAliases(ref control, ref letter);
            Assert.Equal("&person.last_name&", field.Text);
            Assert.Equal("Dear &person.last_name&", control.Text);
        }
    }
}
