/*
 * Adds nothing to the user subject beyond its constructor.
 */
using VERGENCECONTEXTORLib;

namespace GalraNo.Ccow.Basic
{
    public class CcowContextSubject_UserBasic : CcowContextSubject_User
    {
        public CcowContextSubject_UserBasic(CcowManagerInterface manager) : base(manager) { }
    }
} 
