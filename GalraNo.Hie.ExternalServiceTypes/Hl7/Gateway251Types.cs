using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    public enum AddressUse
    {
    }

    public class COCT_MT090003UV01Organization
    {
        public ON[] name { get; set; }
        public string determinerCode { get; set; }
        public string classCode { get; set; }
    }

    public enum NullFlavor
    {
    }

    public enum TelAddressUse
    {
    }

}
