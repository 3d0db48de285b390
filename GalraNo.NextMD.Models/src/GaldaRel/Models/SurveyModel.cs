/*
 * Saves a survey submission. When the page is valid, SubmitSurvey opens a ClientDatabaseConnection
 * on the given ODBC source and has the presenter's surveyToAdd save itself with a web object
 * carrying a fresh GUID. It then raises SubmitSurveyCompleteEvent.
 */
using System;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.Models
{
    public class SurveyModel
    {
        private ISurvey m_Survey;
        private OdbcDataSource m_dsnEntry;
        public EventHandler ResetSurveyEvent;
        public EventHandler SubmitSurveyCompleteEvent;

        public SurveyModel(ISurvey presenter, OdbcDataSource dsnEntry)
        {
            m_Survey = presenter;
            m_dsnEntry = dsnEntry;
        }

        public void SubmitSurvey(bool isPageValid)
        {
            if (isPageValid)
            {
                NGWebObject wobj = new NGWebObject();
                wobj.Id = System.Guid.NewGuid().ToString();
                try
                {
                    // The using block disposes the connection whether Save returns or throws.
                    using (ClientDatabaseConnection db = new ClientDatabaseConnection(m_dsnEntry, true))
                    {
                        m_Survey.surveyToAdd.Save(db, wobj);
                    }
                }
                catch (Exception)
                {
                    throw;
                }                

                // The event is reached only after a successful save, because the catch rethrows.
                // Invoke on a null delegate throws, so a handler must be attached before
                // SubmitSurvey runs.
                SubmitSurveyCompleteEvent.Invoke(this, null);
            }
        }

    }
}
