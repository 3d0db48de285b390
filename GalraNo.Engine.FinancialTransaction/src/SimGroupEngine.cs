/*
 * Read-only entry point for SIM group data: group descriptions, whether location-payer rows exist
 * for a group, and group members filtered at three levels of detail. Each call goes straight to
 * one of three data access objects, taken from the DataAccessEnvironment when given or built on
 * first use, with the DatabaseClient if one is set. No audit is kept, and nothing is cached beyond
 * those objects.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;
using System;

namespace GalraNo.Engine.FinancialTransaction
{
    public class SimGroupEngine : ISimGroupEngine
    {
        private ISimGroupMemberDataAccess _simGroupMemberDataAccess;
        private ISimGroupLocationPayerDataAccess _simGroupLocationPayerDataAccess;
        private ISimGroupDataAccess _simGroupDataAccess;
        /// <summary>
        /// Set only in the constructor and read by the three lazy properties when they build their
        /// data access objects.
        /// </summary>
        private DatabaseClient _databaseClient;

        private ISimGroupMemberDataAccess SimGroupMemberDataAccess
        {
            get { return _simGroupMemberDataAccess ?? (_simGroupMemberDataAccess = _databaseClient == null ? new SimGroupMemberDataAccess() : new SimGroupMemberDataAccess(_databaseClient)); }
        }

        private ISimGroupLocationPayerDataAccess SimGroupLocationPayerDataAccess
        {
            get
            {
                return _simGroupLocationPayerDataAccess ?? (_simGroupLocationPayerDataAccess = _databaseClient == null ? new SimGroupLocationPayerDataAccess() : new SimGroupLocationPayerDataAccess(_databaseClient));
            }
        }

        private ISimGroupDataAccess SimGroupDataAccess
        {
            get { return _simGroupDataAccess ?? (_simGroupDataAccess = _databaseClient == null ? new SimGroupDataAccess() : new SimGroupDataAccess(_databaseClient)); }
        }

        public SimGroupEngine(DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _simGroupDataAccess = parms.SimGroupDataAccess;
                _simGroupMemberDataAccess = parms.SimGroupMemberDataAccess;
                _simGroupLocationPayerDataAccess = parms.SimGroupLocationPayerDataAccess;
            }    
        }

        public string GetSimGroupDescription(Guid simLibraryId, string simGroupName)
        {
            // An empty library id, or a blank or whitespace-only name, returns null without a
            // database call.
            if (simLibraryId == Guid.Empty || string.IsNullOrWhiteSpace(simGroupName))
            {
                return null;
            }

            // there may be duplicate sim group names; we just take the first
            var simGroup = SimGroupDataAccess.GetSimGroupsWith(simLibraryId, simGroupName).FirstOrDefault();
            if (simGroup == null)
            {
                // When no group has that library and name, the result is null, the same as for
                // invalid input.
                return null;
            }

            return simGroup.Description;
        }

        public bool SimGroupLocationPayerExists(Guid simLibraryId, string simGroupName)
        {
            // No argument checks here; the values go to the data access unchanged.
            return SimGroupLocationPayerDataAccess.Exists(simLibraryId, simGroupName);
        }

        public IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName, Guid payerId, Guid locationId)
        {
            // The overloads narrow the same lookup: by name only, by library and name, or by
            // library, name, payer and location.
            return SimGroupMemberDataAccess.GetSimGroupMembers(simLibraryId, simGroupName, payerId, locationId);
        }

        public IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName)
        {
            return SimGroupMemberDataAccess.GetSimGroupMembers(simLibraryId, simGroupName);
        }

        public IEnumerable<SimGroupMemberData> GetSimGroupMembers(string simGroupName)
        {
            return SimGroupMemberDataAccess.GetSimGroupMembers(simGroupName);
        }
    }
}
