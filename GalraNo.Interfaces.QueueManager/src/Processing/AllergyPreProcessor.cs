/*
 * Rewrites a message row's IREM allergies before processing. Each allergy whose TypeDescription is
 * "Medication Name" is replaced through IRemEditorBL.ChangeAllergy with the base-ingredient
 * allergies the repository returns for its code and type id. The edited IREM is then written back
 * to the row.
 */
using System;
using System.Collections.Generic;                          
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class AllergyPreProcessor : IAllergyPreProcessor
    {
        private ICoreLogger Logger { get; set; }
        private IAllergyRepository AllergyRepository { get; set; }

        public AllergyPreProcessor(IAllergyRepository allergyRepository, ICoreLogger logger)
        {
            if (allergyRepository == null)
                throw new ArgumentNullException("AllergyRepository");

            if (logger == null)
                throw new ArgumentNullException("Logger");

            AllergyRepository = allergyRepository;
            Logger = logger;
        }

        public void PreProcessMessage(IMessageRow messageRow)
        {
            var iRem = new IRemReader(messageRow.ModifiedIREM);

            var iRemEditorBl = new IRemEditorBL(messageRow.ModifiedIREM, Logger);
            // typeIndex advances only for allergies that are left alone, so each medication
            // allergy gets the count of kept allergies before it. Example: kept, medication,
            // medication gives ChangeAllergy calls with "1" and "1".
            int typeIndex = 0;
            foreach (var iremAllergy in iRem.Allergies)
            {                
                if (iremAllergy.TypeDescription == "Medication Name")
                {
                    List<GalraNo.Interfaces.QueueManager.Contracts.IREM.Allergy> allergyList = AllergyRepository.GetBaseIngredientsForMedicationAllergyIDandType(iremAllergy.Code, iremAllergy.TypeId);
                    iRemEditorBl.ChangeAllergy(typeIndex.ToString(), allergyList);                              
                }
                else
                {
                    typeIndex++;    // we do not need to do anything to remove this allergy
                }
            }

            // The row changes only here, after every allergy has been handled.
            messageRow.ModifiedIREM = iRemEditorBl.IRem;         
        }
    }
}
