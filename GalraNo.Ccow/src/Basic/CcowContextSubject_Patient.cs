/*
 * Patient subject: Initialize sets subject "patient", role "id", an MRN prefix and an empty
 * suffix, and IdPrefix is retyped as an enum.
 */
using System;
using VERGENCECONTEXTORLib;

namespace GalraNo.Ccow.Basic
{
    public class CcowContextSubject_Patient : CcowContextSubject
    {
        public CcowContextSubject_Patient(CcowManagerInterface manager) : base(manager) { }

        protected override void Initialize()
        {
            this.IdSubject = "patient";
            this.IdRole = "id";
            this.IdPrefix = enumCcowPatientPrefix.MRN;
            this.IdSuffix = "";
        }

        public override enumCcowSubject Subject { get { return enumCcowSubject.Patient; } }

        public override enumCcowSubject ParentSubject { get { return enumCcowSubject.None; } }

        /// <summary>
        /// Stores the enum member's name through the validating base setter; reading parses it
        /// back, and Enum.Parse throws when the stored prefix is empty or names no member.
        /// </summary>
        public new enumCcowPatientPrefix IdPrefix { get { return (enumCcowPatientPrefix)Enum.Parse(typeof(enumCcowPatientPrefix), base.IdPrefix); } set { base.IdPrefix = value.ToString(); } }
    }
} 
