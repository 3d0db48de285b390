using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>
    /// An online payment provider (138 declares the same class in PortalHandlerObjects.cs: partial here):
    /// whether it is in use, the captions of the up to five settings a practice gives it, whether it needs a certificate.
    /// </summary>
    public partial class NGWebPaymentProvider : NGWebObject
    {
        public bool IsEnabled { get; set; }
        public bool CertRequired { get; set; }
        public string Attribute1 { get; set; }
        public string Attribute2 { get; set; }
        public string Attribute3 { get; set; }
        public string Attribute4 { get; set; }
        public string Attribute5 { get; set; }
    }
}
