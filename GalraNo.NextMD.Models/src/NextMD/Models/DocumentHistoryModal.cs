/*
 * Fills a document-history view from its list of document actions and raises an exit event.
 * SetupView copies the patient name and title from the first action and the written history only
 * when the list is not empty, then always calls the view's own SetupView. ExitDocHistory invokes
 * the public event field directly, so a handler must be attached before it is called.
 */
using System;
using GalraNo.NextMD.Documents;

namespace GalraNo.NextMD.Models
{
    public class DocumentHistoryModal
    {
        private IDocHistory m_DocHistory;
        public EventHandler ExitDocHistoryEvent;

        public DocumentHistoryModal(IDocHistory Presenter)
        {
            m_DocHistory = Presenter;
        }

        public void SetupView()
        {
            if (m_DocHistory.DocumentActions.Count > 0)
            {
                m_DocHistory.PatientName = m_DocHistory.DocumentActions[0].DocPatientName;
                m_DocHistory.DocTitle = m_DocHistory.DocumentActions[0].DocTitle;
                m_DocHistory.DocActionDetail = m_DocHistory.DocumentActions.WriteDocumentHistory();
            }
            m_DocHistory.SetupView();
        }
        public void ExitDocHistory()
        {
            ExitDocHistoryEvent.Invoke(this, null);
        }

    }
}
