/*
 * Adds nothing to the patient subject beyond its constructor.
 */
using VERGENCECONTEXTORLib;

namespace GalraNo.Ccow.Basic
{
    public class CcowContextSubject_PatientBasic : CcowContextSubject_Patient
    {
        public CcowContextSubject_PatientBasic(CcowManagerInterface manager) : base(manager) { }
    }
} 
