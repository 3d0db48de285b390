/*
 * Handles the survey opt-in page: ShowSurveyPage raises ShowSurveyPageEvent, while UpdateDB, for a
 * valid page, saves a new record through the presenter's surveyToAdd and then raises
 * DeclineLogOutCompleteEvent.
 */
using System;
using GalraNo.NextMD.SDK;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.Models
{
    public class SurveyOptInModel
    {
        private ISurveyOptIn m_SurveyOptIn;
        private OdbcDataSource m_dsnEntry;

        public EventHandler ShowSurveyPageEvent;
        public EventHandler DeclineLogOutCompleteEvent;

        public SurveyOptInModel( ISurveyOptIn presenter, OdbcDataSource dsnEntry )
        {
            m_SurveyOptIn = presenter;
            m_dsnEntry = dsnEntry;
        }

        public void ShowSurveyPage()
        {
            ShowSurveyPageEvent( this, null );
        }

        /// <summary>
        /// When isPageValid is false nothing is written and no event is raised.
        /// </summary>
        public void UpdateDB( Boolean isPageValid )
        {
            Guid uniqueRecordId;

            if ( isPageValid )
            {
                NGWebObject newSurveyOptInWebObject = new NGWebObject( );

                // Each call makes a new GUID, so two valid calls create two separate records.
                uniqueRecordId = Guid.NewGuid( );
                newSurveyOptInWebObject.Id = uniqueRecordId.ToString( );
                      
                try
                {
                    // The connection is disposed as soon as the save returns.
                    using ( ClientDatabaseConnection myConn = new ClientDatabaseConnection( m_dsnEntry, true ) )
                    {
                        m_SurveyOptIn.surveyToAdd.Save( myConn, newSurveyOptInWebObject );
                    }
                }
                catch ( Exception )
                {
                }

                // Raised only after the save attempt and its connection have finished.
                DeclineLogOutCompleteEvent( this, null );

            }
        }

    }
}
