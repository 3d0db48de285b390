/*
 * Works at a higher level over an iREM string held in IRem and records a DataTrail of ValueChange
 * entries. Compared with IIRemEditor, some calls bundle related changes: ChangeLabOrder sets the
 * number, placer number, person, provider, location and encounter ID of one order at once, and
 * LabAutoMatch applies a patient, a provider and a location together.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit
{
    public interface IIRemEditorBL
    {
        List<ValueChange> DataTrail { get; }
        string IRem { get; set; }

        void ChangeAllergy(string indexToChange, Allergy newAllergy);

        void ChangeAllergy(string indexToChange, List<Allergy> newAllergies);

        void ChangeCategories(List<Category> newCategories);

        void ChangeEncounterID(string currentEncId, string updatedEncId);

        void ChangeMedication(int indexToChange, Medication newMedicationInfo);

        void ChangeEnterprise(string newEnterpriseId);

        void ChangePractice(string newPracticeId);

        void ChangeExternalSystem(ExternalSystem newExternalSystem);

        void ChangeLabOrder(int orderIndex, string orderNumber, string placerOrderNumber, Demographics labPerson, Provider labProvider, string locationId, string labEncounterId);

        //for orphaned records
        void ChangeLabOrderNumberOnly(int orderIndex, string orderNumber);

        void ChangeLabProvider(Provider newProvider);

        void ChangeLabTest(int labOrderIndex, int panelIndex, string ngOrderedTestId, string userFriendlyTestNum);

        void ChangeLocation(string newLocationId);

        /// <summary>
        /// Three person variants share one Demographics argument: plain, one that also clears
        /// placer order numbers, and one that keeps IDs.
        /// </summary>
        void ChangePerson(Demographics person);

        void ChangePersonAndClearPlacerOrderNumbers(Demographics person);

        void ChangePersonKeepIDs(Demographics person);

        void ChangeProvider(Provider newProvider);

        void LabAutoMatch(Demographics newPatient, Provider newProvider, string newLocation);
    }
}
