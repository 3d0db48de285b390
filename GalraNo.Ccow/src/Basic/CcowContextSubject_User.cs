/*
 * User subject: Initialize sets subject "user", role "id", prefix "logon" and an empty suffix; no
 * parent subject is reported.
 */
using VERGENCECONTEXTORLib;

namespace GalraNo.Ccow.Basic
{
    public class CcowContextSubject_User : CcowContextSubject
    {
        public CcowContextSubject_User(CcowManagerInterface manager) : base(manager) { }

        protected override void Initialize()
        {
            this.IdSubject = "user";
            this.IdRole = "id";
            this.IdPrefix = "logon";
            this.IdSuffix = "";
        }

        public override enumCcowSubject Subject { get { return enumCcowSubject.User; } }

        public override enumCcowSubject ParentSubject { get { return enumCcowSubject.None; } }
    }
} 
