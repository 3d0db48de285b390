/*
 * Turns an IREM message string into menu entries for the clinical items it holds. Each static
 * method parses the string with a new IRemReader and walks one collection: lab orders, the panels
 * inside each order, medications or allergies. It builds one ClinicalMenuItemSummary per item,
 * tagged with a menu type, keyed by the item's Index as text, and captioned from the item's own
 * caption. The methods share no state, so every call parses the message again. A message with no
 * items of the requested kind yields an empty list.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using GalraNo.Interfaces.QueueManager.IREM;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class MessageHelper
    {
        /// <summary>
        /// Produces one LabOrder entry per order, in the order the reader returns them.
        /// </summary>
        public static List<ClinicalMenuItemSummary> GetLabMenuItemSummaries(string irem)
        {
            List<ClinicalMenuItemSummary> list = new List<ClinicalMenuItemSummary>();
            IRemReader reader = new IRemReader(irem);
            foreach (LabOrder labOrder in reader.LabOrders)
            {
                list.Add(new ClinicalMenuItemSummary(ClinicalMenuItemType.LabOrder, labOrder.Index.ToString(),
                                                     labOrder.GetCaptionString()));
            }
            return list;
        }

        /// <summary>
        /// Covers the same orders as GetLabMenuItemSummaries but types them LabProvider and appends
        /// " / Provider" to the caption; for example, caption X becomes "X / Provider".
        /// </summary>
        public static List<ClinicalMenuItemSummary> GetLabProviderMenuItemSummaries(string irem)
        {
            List<ClinicalMenuItemSummary> list = new List<ClinicalMenuItemSummary>();
            IRemReader reader = new IRemReader(irem);
            foreach (LabOrder labOrder in reader.LabOrders)
            {
                list.Add(new ClinicalMenuItemSummary(ClinicalMenuItemType.LabProvider, labOrder.Index.ToString(),
                                                     string.Format("{0} / Provider", labOrder.GetCaptionString())));
            }
            return list;
        }

        /// <summary>
        /// Produces one LabTest entry per panel, not per order. An order with three panels gives
        /// three entries, and an order with no panels gives none.
        /// </summary>
        public static List<ClinicalMenuItemSummary> GetLabTestMenuItemSummaries(string irem)
        {
            List<ClinicalMenuItemSummary> list = new List<ClinicalMenuItemSummary>();
            IRemReader reader = new IRemReader(irem);
            foreach (LabOrder labOrder in reader.LabOrders)
            {
                foreach (LabPanel labPanel in labOrder.LabPanels)
                {
                    // This constructor form also takes the panel's LabOrderNumber and both the
                    // order index and the panel index. The caption joins the two captions as
                    // "order / panel".
                    list.Add(new ClinicalMenuItemSummary(ClinicalMenuItemType.LabTest, labPanel.LabOrderNumber,
                                                         labOrder.Index.ToString(), labPanel.PanelIndex.ToString(),
                                                         string.Format("{0} / {1}", labOrder.GetCaptionString(),
                                                                       labPanel.GetCaptionString())));
                }
            }
            return list;
        }

        /// <summary>
        /// One Medication entry per medication, keyed by its Index.
        /// </summary>
        public static List<ClinicalMenuItemSummary> GetMedicationMenuItemSummaries(string irem)
        {
            List<ClinicalMenuItemSummary> list = new List<ClinicalMenuItemSummary>();
            IRemReader reader = new IRemReader(irem);
            foreach (Medication medication in reader.Medications)
            {
                list.Add(new ClinicalMenuItemSummary(ClinicalMenuItemType.Medication, medication.Index.ToString(), medication.GetCaptionString()));
            }
            return list;
        }

        /// <summary>
        /// One Allergy entry per allergy, keyed by its Index.
        /// </summary>
        public static List<ClinicalMenuItemSummary> GetAllergyMenuItemSummaries(string irem)
        {
            List<ClinicalMenuItemSummary> list = new List<ClinicalMenuItemSummary>();
            IRemReader reader = new IRemReader(irem);
            foreach (Allergy allergy in reader.Allergies)
            {
                list.Add(new ClinicalMenuItemSummary(ClinicalMenuItemType.Allergy, allergy.Index.ToString(), allergy.GetCaptionString()));
            }
            return list;
        }
    }
}
