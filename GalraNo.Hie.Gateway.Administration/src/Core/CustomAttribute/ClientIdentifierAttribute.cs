/*
 * Attribute carrying an identifier; each instance gets a new GUID string unless UniqueId is given
 * as a named argument.
 */
using System;

namespace GalraNo.Hie.Gateway.Administration.Core.CustomAttribute
{
    public class ClientIdentifierAttribute:Attribute
    {
        public string UniqueId { get; set; }

        public ClientIdentifierAttribute()
        {
            UniqueId = Guid.NewGuid().ToString();
        }
    }
}
