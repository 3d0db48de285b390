using System;
using GalraNo.Core.Extensions;

namespace GalraNo.Hie.Xds.Core
{
    /// <summary>
    /// Helper to parse a patient ID (as used in stored queries).  Format should look 
    /// like the follwing:  281-95191^^^&1.3.6.1.4.1.21367.2005.3.9999.32&ISO
    /// </summary>   
    public sealed class StoredQueryPatientIdHelper
    {
        /// <summary>
        /// Splits on '^' only. For the sample id in the summary this gives four segments, with the
        /// last holding the '&amp;'-separated authority.
        /// </summary>
        private static string[] GetPatientIdSegments(string patientId)
        {
            string[] segments = patientId.Split(new[] {'^'});
            return segments;
        }

        #region Public Members

        /// <summary>
        /// Gets the EMPI part from a local patient id
        /// </summary>
        public static string GetEmpi(string patientId)
        {
            // A null or empty id returns null. Any other input returns the text before the first
            // '^', or the whole string when there is none.
            if (!patientId.IsNullOrEmpty())
            {
                return GetPatientIdSegments(patientId)[0];
            }
            return null;
        }

        /// <summary>
        /// Gets the PID Oid part from a local patient id
        /// </summary>
        public static string GetPidOid(string patientId)
        {
            // Returns null instead of throwing when the id is empty, lacks a fourth '^' segment,
            // or the fourth segment has fewer than three '&' parts. For "^^^&1.2.3&ISO" the result
            // is "1.2.3".
            if (patientId.IsNullOrEmpty())
            {
                return null;
            }
            string[] segments = GetPatientIdSegments(patientId);
            if (segments.Length < 4)
            {
                return null;
            }
            var subsegments = segments[3].Split(new[] {'&'});
            if (subsegments.Length < 3)
            {
                return null;
            }
            return subsegments[1];
        }
        #endregion
    }
}
