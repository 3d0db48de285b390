/*
 * Wraps a string-to-string map of equipment template data points. The setter stores the caller's
 * dictionary reference as is, so later changes through either reference are shared, and a null can
 * be stored and returned.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class EquipmentTemplateData
    {
        private Dictionary<string, string> equipmentTemplateDataPoints = new Dictionary<string, string>();

        public EquipmentTemplateData()
        {
            this.equipmentTemplateDataPoints.Clear();
        }

        public Dictionary<string, string> EquipmentTemplateDataPoints
        {
            get
            {
                return this.equipmentTemplateDataPoints;
            }
            set
            {
                this.equipmentTemplateDataPoints = value;
            }
        }
    }
}
