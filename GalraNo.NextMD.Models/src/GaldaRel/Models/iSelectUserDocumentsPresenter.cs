/*
 * Contract for choosing user documents. Documents, ICS images, encounters and external files are
 * pushed in set-only. Selection, filtering, check-all, encounter lookup and adding an external
 * document go out as events. GetEncounter and OnAddNewExternalDocument return values, so with
 * several handlers only the last result reaches the raiser.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Models
{
    public interface iSelectUserDocumentsPresenter
    {
        NGWebObject[] Documents { set;}
        List<IICSImage> ICSImages { set; }
        PatientEncounter[] Encounters { set; }
        List<ModelSelectUserDocuments.ExternalDocument> Files { set; }

        event evtOnDocumentSelected OnDocumentedSelected;
        event evtOnICSImageSelected onICSImageSelected;
        event evtOnFilterChanged onFilterChanged;
        event GetItem GetEncounter;
        event evtAddExternalUserDocuemnt OnAddNewExternalDocument;
        event evtOnCheckAll OnAllItemsChecked;
    }
}
