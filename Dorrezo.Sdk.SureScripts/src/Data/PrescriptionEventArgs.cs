namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    
    
    /// <summary>
    /// <para>Container for events associated with Sent and Received prescriptions</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class PrescriptionEventArgs : EventArgs
    {
        /// <summary>
        /// <para>Related prescription</para>
        /// </summary>
        private Prescription _Prescription;
        
        /// <summary>
        /// <para>Return receipt of the message</para>
        /// </summary>
        private Receipt _ReturnReceipt;
        
        /// <summary>
        /// Initializes a new instance of the PrescriptionEventArgs class.
        /// </summary>
        public PrescriptionEventArgs()
        {
        }
        
        /// <summary>
        /// <para>Related prescription</para>
        /// </summary>
        public Prescription Prescription
        {
            get
            {
                return this._Prescription;
            }
            // May stay null; nothing here requires a prescription for every event.
            set
            {
                this._Prescription = value;
            }
        }
        
        /// <summary>
        /// <para>Return receipt of the message</para>
        /// </summary>
        public Receipt ReturnReceipt
        {
            get
            {
                return this._ReturnReceipt;
            }
            // Null when no receipt has been received or attached.
            set
            {
                this._ReturnReceipt = value;
            }
        }
    }
}
