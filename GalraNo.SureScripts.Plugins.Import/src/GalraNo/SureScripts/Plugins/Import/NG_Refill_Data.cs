/*
 * Holds eight public string fields of refill data; construction resets every field to empty
 * through Intialize and Clear, so a new instance never exposes null fields.
 */
using GalraNo.Core;

namespace GalraNo.SureScripts.Plugins.Import
{
    /// <summary>
    /// Simple type to hold RefillData
    /// </summary>
    public class NG_Refill_Data
    {
        public string enterprise_id, practice_id, person_id, ndc_id, provider_id, pharmacy_id, NCPDPID, TodoReqID;

        public NG_Refill_Data( )
	    {
            Intialize();
	    }

        public void Intialize()
        {
            Clear();
        }

        /// <summary>
        /// Clear is internal, so callers outside this assembly reset a reused instance through the
        /// public Intialize.
        /// </summary>
        internal void Clear()
        {
            enterprise_id = string.Empty;
            practice_id = string.Empty;
            person_id = string.Empty;
            ndc_id = string.Empty;
            provider_id = string.Empty;
            pharmacy_id = string.Empty;
            NCPDPID = string.Empty;
            TodoReqID = string.Empty;
        }
    }
}
