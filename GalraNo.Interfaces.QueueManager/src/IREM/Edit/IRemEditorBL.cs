/*
 * Edits one IREM document through an IIRemEditor that it either creates from an XML string or
 * receives. Most methods forward one call to the editor. Several group edits so that related data
 * stays consistent: changing the person or location also clears lab order numbers. The IRem
 * property reads and replaces the whole XML, and DataTrail exposes the value changes the editor
 * has recorded.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.IREM.Edit
{
    public class IRemEditorBL : IIRemEditorBL
    {
        /// <summary>
        /// Builds its own editor from the raw IREM string and the logger.
        /// </summary>
        public IRemEditorBL(string iremString, ICoreLogger logger)
        {
            IRemEditor = new IRemEditor(iremString, logger);
        }

        /// <summary>
        /// Rejects a null editor at construction, so the forwarding methods can use IRemEditor
        /// without checks.
        /// </summary>
        public IRemEditorBL(IIRemEditor iRemEditor)
        {
            if(iRemEditor == null)
                throw new ArgumentNullException("IRemEditor");

            IRemEditor = iRemEditor;
        }

        private IIRemEditor IRemEditor { get; set; }

        /// <summary>
        /// Reading returns the editor's current XML, including edits made through this object.
        /// Setting replaces the editor's whole XML.
        /// </summary>
        public string IRem
        {
            get { return IRemEditor.IRemXml; }
            set { IRemEditor.IRemXml = value; }
        }

        public List<ValueChange> DataTrail
        {
            get { return IRemEditor.DataTrail; }
        }


        public void ChangeAllergy(string indexToChange, Allergy newAllergy)
        {
            IRemEditor.ChangeAllergy(indexToChange, newAllergy);
        }
        public void ChangeAllergy(string indexToChange, List<Allergy> newAllergies)
        {
            IRemEditor.ChangeAllergy(indexToChange, newAllergies);
        }

        public void ChangeCategories(List<Category> newCategories)
        {
            IRemEditor.ChangeCategories(newCategories);
        }

        public void ChangeEncounterID(string currentEncId, string updatedEncId)
        {
            IRemEditor.ChangeEncounterID(currentEncId, updatedEncId);
        }

        public void ChangeEnterprise(string newEnterpriseId)
        {
            IRemEditor.ChangeEnterprise(newEnterpriseId);
        }

        public void ChangeExternalSystem(ExternalSystem newExternalSystem)
        {
            IRemEditor.ChangeExternalSystem(newExternalSystem);
        }

        public void ChangeMedication(int indexToChange, Medication newMedicationInfo)
        {
            IRemEditor.ChangeMedication(indexToChange, newMedicationInfo);
        }

        public void ChangePractice(string newPracticeId)
        {
            IRemEditor.ChangePractice(newPracticeId);
        }

        /// <summary>
        /// After replacing the person, every lab order number is cleared too.
        /// </summary>
        public void ChangePerson(Demographics person)
        {
            IRemEditor.ChangePerson(person);
            IRemEditor.ClearAllLabOrderNumbers();
        }

        /// <summary>
        /// Updates only name, date of birth and sex. It does not call ChangePerson, so the person's
        /// ids and the lab order numbers stay as they are.
        /// </summary>
        public void ChangePersonKeepIDs(Demographics person)
        {
            IRemEditor.ChangePersonName(person);
            IRemEditor.ChangePersonDOB(person);
            IRemEditor.ChangePersonSex(person);
        }

        /// <summary>
        /// Runs ChangePerson, which clears lab order numbers, and then also clears lab placer order
        /// numbers.
        /// </summary>
        public void ChangePersonAndClearPlacerOrderNumbers(Demographics person)
        {
            ChangePerson(person);
            IRemEditor.ClearAllLabPlacerOrderNumbers();
        }

        public void ChangeProvider(Provider newProvider)
        {
            IRemEditor.ChangeProvider(newProvider);
        }

        /// <summary>
        /// Changing location also clears all lab order numbers and all lab order test ids.
        /// </summary>
        public void ChangeLocation(string newLocationId)
        {
            IRemEditor.ChangeLocation(newLocationId);
            IRemEditor.ClearAllLabOrderNumbers();
            IRemEditor.ClearAllLabOrderGalraNoTestIds();
        }

        /// <summary>
        /// Sets the order and placer numbers first. The encounter lookup then uses the new order
        /// number passed in, so it must run after that number is written. Person, provider, lab
        /// provider and location are then set directly on the editor, and only this order's test
        /// ids are cleared.
        /// </summary>
        public void ChangeLabOrder(int orderIndex, string orderNumber, string placerOrderNumber, Demographics labPerson, Provider labProvider, string locationId, string labEncounterId)
        {
            IRemEditor.ChangeLabOrderNumber(orderIndex, orderNumber);
            IRemEditor.ChangeLabPlacerOrderNumber(orderIndex, placerOrderNumber);
            IRemEditor.ChangeEncounterID(IRemEditor.GetEncounterIdForLabOrder(orderNumber), labEncounterId);

            IRemEditor.ChangeEncounterIDForFreeEncounterNodesInLabResult(labEncounterId);
            // Calls the editor's ChangePerson directly, not this class's ChangePerson, so the
            // other lab order numbers are not cleared.
            IRemEditor.ChangePerson(labPerson);
            IRemEditor.ChangeProvider(labProvider);
            IRemEditor.ChangeLabProvider(labProvider);
            IRemEditor.ChangeLocation(locationId);
            IRemEditor.ClearLabOrderGalraNoTestIds(orderIndex);
        }

        public void ChangeLabOrderNumberOnly(int orderIndex, string orderNumber)
        {
            IRemEditor.ChangeLabOrderNumber(orderIndex, orderNumber);
        }

        /// <summary>
        /// Sets patient, provider, lab provider and location directly on the editor, with none of
        /// the clearing that ChangePerson or ChangeLocation here would add.
        /// </summary>
        public void LabAutoMatch(Demographics newPatient, Provider newProvider, string newLocation)
        {
            IRemEditor.ChangePerson(newPatient);
            IRemEditor.ChangeProvider(newProvider);
            IRemEditor.ChangeLabProvider(newProvider);
            IRemEditor.ChangeLocation(newLocation);
        }

        /// <summary>
        /// After setting the lab provider, passes the same provider to
        /// ChangeEncounterProviderIfBlank.
        /// </summary>
        public void ChangeLabProvider(Provider newProvider)
        {
            IRemEditor.ChangeLabProvider(newProvider);
            IRemEditor.ChangeEncounterProviderIfBlank(newProvider);
        }

        public void ChangeLabTest(int labOrderIndex, int panelIndex, string ngOrderedTestId, string userFriendlyTestNum)
        {
            IRemEditor.ChangeLabPanelNgTestId(labOrderIndex, panelIndex, ngOrderedTestId, userFriendlyTestNum);
        }
    }
}
