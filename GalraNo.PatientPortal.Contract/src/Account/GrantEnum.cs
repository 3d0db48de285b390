/*
 * Nests three enums for entity kind, access level and status; with no explicit values, members
 * number from zero in declared order, so each default is Person, None or Active.
 */
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.PatientPortal.Contract.Account;

namespace GalraNo.PatientPortal.Contract.Account
{
    #region Grant enum

    public class GrantEnum
    {

        public enum EntityTypeEnum { Person, Account }

        public enum AccessLevelType { None, Read, Full }

        public enum StatusType { Active, LockedTemporary, LockedPermanent }
    }
    #endregion
}
