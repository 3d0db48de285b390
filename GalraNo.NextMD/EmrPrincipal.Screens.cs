namespace GalraNo.GaldaRel.Practice
{
    // What the routing screens read of a user or group besides.
    // A user and a group of users are principals too (EmrUser, EmrUserGroup derive from this class).
    public partial class EmrPrincipal
    {
        public EmrPrincipal(System.Data.IDataReader reader)
            : base(reader)
        { }

        /// <summary>The principal's kind (PrincipalType under the screens' name).</summary>
        public EmrPrincipalTypes Type
        {
            get { return PrincipalType; }
            set { PrincipalType = value; }
        }

        /// <summary>The user's or group's id in the EHR.</summary>
        public string EmrId { get; set; }

        /// <summary>Set where the principal is no longer valid (deleted in the EHR).</summary>
        public bool InvalidIndex { get; set; }
    }
}
