/*
 * Edits an iREM XML document held in IRemXml, one field group at a time: person, allergies,
 * medications, lab order numbers, placer numbers and test IDs, location, providers, categories,
 * enterprise, practice, encounter IDs and external system. No method takes the document as an
 * argument, so each one works on whatever IRemXml holds. DataTrail exposes a read-only reference
 * to a list of ValueChange entries.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit
{
    public interface IIRemEditor
    {
        string IRemXml { get; set; }
        List<ValueChange> DataTrail { get; }

        /// <summary>
        /// Marked Obsolete without a message; ChangePersonName, ChangePersonDOB and ChangePersonSex
        /// take the same Demographics argument and change narrower parts.
        /// </summary>
        [Obsolete]
        void ChangePerson(Demographics person);

        void ChangePersonName(Demographics person);

        void ChangePersonDOB(Demographics person);

        void ChangePersonSex(Demographics person);

        /// <summary>
        /// Overloaded for a single allergy or a list; the index is a string here, while
        /// ChangeMedication takes an int.
        /// </summary>
        void ChangeAllergy(string indexToChange, Allergy newAllergy);

        void ChangeAllergy(string indexToChange, List<Allergy> newAllergies);

        void ChangeMedication(int indexToChange, Medication newMedicationInfo);

        //Lab order numbers, IDs
        void ClearAllLabOrderNumbers();
        void ClearAllLabPlacerOrderNumbers();
        void ClearAllLabOrderGalraNoTestIds();

        void ClearLabOrderGalraNoTestIds(int labOrderIndex);

        void ChangeLabOrderNumber(int orderIndex, string newOrderNumber);

        void ChangeLabPlacerOrderNumber(int orderIndex, string placerOrderNumber);

        /// <summary>
        /// Takes both the test ID and a separate user-friendly test number for the panel.
        /// </summary>
        void ChangeLabPanelNgTestId(int labOrderIndex, int panelIndex, string ngOrderedTestId, string userFriendlyTestNum);

        void ChangeLocation(string newLocationId);

        void ChangeProvider(Provider newProvider);

        void ChangeEncounterProviderIfBlank(Provider newProvider);

        void ChangeLabProvider(Provider newProvider);

        string GetMessageType();

        string GetEncounterIdForLabOrder(string orderNumber);

        void ChangeCategories(List<Category> newCategories);

        void ChangeEnterprise(string newEnterpriseId);

        void ChangePractice(string newPracticeId);

        /// <summary>
        /// Needs both the current and the new encounter ID, so the existing value must be known.
        /// </summary>
        void ChangeEncounterID(string currentEncId, string updatedEncId);

        void ChangeEncounterIDForFreeEncounterNodesInLabResult(string updatedEncId);

        void ChangeExternalSystem(ExternalSystem newExternalSystem);
    }
}
