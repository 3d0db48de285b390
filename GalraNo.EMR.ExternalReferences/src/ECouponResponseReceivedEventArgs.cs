/*
 * Carries the medication whose e-coupon lookup finished: the same object the background work
 * filled in.
 */
using System;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.ExternalReferences
{
    public class ECouponResponseReceivedEventArgs : EventArgs
    {
        public ECouponResponseReceivedEventArgs(MedicationData med)
        {
            this.Medication = med;
        }

        public MedicationData Medication { get; set; }
    }
}
