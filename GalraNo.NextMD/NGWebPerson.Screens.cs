using System;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Guardian
{
    // What the screens read of a person besides.
    public partial class NGWebPerson
    {
        /// <summary>The person's id (Id under the screens' name).</summary>
        public string PersonId
        {
            get { return Id; }
            set { Id = value; }
        }

        /// <summary>Reads the person's addresses.</summary>
        public void LoadChildren(ClientDatabaseConnection cdb)
        {
            Addresses = new NGWebPersonAddressCollection(cdb, this);
        }
    }
}
