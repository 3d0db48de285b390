/*
 * Holds vital sign data points as a string-to-string map. Assigning VitalSignsDataPoints stores
 * the given dictionary itself, not a copy, so callers share it, and a null is stored and returned
 * as is.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class VitalSign
    {
        private Dictionary<string, string> vitalSignsDataPoints = new Dictionary<string, string>();

        public VitalSign()
        {
            this.vitalSignsDataPoints.Clear();
        }

        public Dictionary<string, string> VitalSignsDataPoints
        {
            get
            {
                return this.vitalSignsDataPoints;
            }
            set
            {
                this.vitalSignsDataPoints = value;
            }
        }
    }
}
