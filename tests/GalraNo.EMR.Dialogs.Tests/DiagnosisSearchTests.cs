using System;
using GalraNo.Dialogs.IcdSearch;
using Xunit;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// The diagnosis search as the EHR starts it (the COM entry IcdSearchFormWrapper.ShowIcdSearchDialog). Its
    /// search (ng_search_diagnosis) runs only inside the dialog (DiagnosisBaseForm.btnSearch_Click, clicked by Load),
    /// and the dialog stops while it is built: its search box (223's EditSearch) sets its cue text through user32
    /// SendMessage, which Mono does not have. No dialog opens and no code is returned.
    /// </summary>
    public class DiagnosisSearchTests
    {
        [Fact]
        public void SearchStopsAtTheSearchBoxCueTextBeforeTheDialogOpens()
        {
            var search = new IcdSearchFormWrapper
            {
                EncounterDate = DateTime.Today,
                UserId = Database.User,
                EnterpriseId = Database.Enterprise,
                PracticeId = Database.Practice,
                DiagnosisCodeLibId = Guid.NewGuid().ToString(),
                SearchText = "hypertension"
            };

            Exception ex = Record.Exception(() => search.ShowIcdSearchDialog());

            Assert.True(ex is DllNotFoundException || ex is EntryPointNotFoundException, ex == null ? "no failure" : ex.ToString());
            Assert.Contains("CueText", ex.StackTrace);
            Assert.Null(search.IcdCode);
        }
    }
}
