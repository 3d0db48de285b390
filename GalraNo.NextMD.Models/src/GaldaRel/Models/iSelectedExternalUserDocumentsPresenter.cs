/*
 * Delegates and a contract for the external documents list. Adding returns an ExternalDocument for
 * the given document string, removing returns nothing, and file names come in as a set-only string
 * array.
 */
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Models
{
    public delegate ModelSelectUserDocuments.ExternalDocument evtAddExternalUserDocuemnt(string document);
    public delegate void evtRemoveExternalUserDocument(string document);

    public interface iSelectedExternalUserDocumentsPresenter
    {
        event evtAddExternalUserDocuemnt OnAddNewExternalDocument;
        event evtRemoveExternalUserDocument OnRemoveExternalDocument;
        string[] Files { set; }
    }
}
