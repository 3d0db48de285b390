/*
 * Declares lookups of an external system id and a person Guid; both results are nullable.
 */
using System;

namespace GalraNo.Hie.Gateway.XdsRegistry.Dao
{
    public interface IXdsRegistryDao
    {
        
        int? GetExternalSystemId(string assigningAuthorityOid, string practiceId);
        Guid? GetPersonId(string personNbr, out string practiceId);
        
    }
}
