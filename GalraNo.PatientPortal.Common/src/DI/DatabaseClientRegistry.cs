/*
 * Holds two StructureMap factory helpers that build a DatabaseClient. One reads a named connection
 * string from the app config, and the other uses DSN, user and password values read through
 * AppConfig.Instance. Both take the InstanceMgr from the resolving context.
 */
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.DI;
using GalraNo.Data;
using GalraNo.PatientPortal.Common;
using StructureMap;
using System;
using System.Configuration;
using StructureMap.Configuration.DSL;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class DatabaseClientRegistry : Registry
    {

        #region .ctor

        #endregion

        #region Methods

        private static DatabaseClient CreateDatabaseClient(IContext context, string connectionStringName)
        {
            // An unknown name leaves settings null, so reading ConnectionString below throws
            // NullReferenceException.
            ConnectionStringSettings settings = ConfigurationManager.ConnectionStrings[connectionStringName];
            InstanceMgr instanceMgr = context.GetInstance<InstanceMgr>();

            DatabaseClient dbClient = new DatabaseClient(instanceMgr, DatabaseDriver.System, settings.ConnectionString);
            return dbClient;
        }

        private static DatabaseClient CreateDatabaseClientFromINI(IContext context)
        {
            //Resolve database client connection
            string dSN = AppConfig.Instance.GetDSN();
            // Each of the three values must be non-empty. The first missing one throws
            // InvalidOperationException, and no client is built.
            if (string.IsNullOrEmpty(dSN))
                throw new InvalidOperationException("NGConfig.ini not found or DSN not found in NGConfig.ini");

            string userName = AppConfig.Instance.GetUID();
            if (string.IsNullOrEmpty(userName))
                throw new InvalidOperationException("NGConfig.ini not found or DSN not found in NGConfig.ini");

            string password = AppConfig.Instance.GetPWD();
            if (string.IsNullOrEmpty(password))
                throw new InvalidOperationException("NGConfig.ini not found or DSN not found in NGConfig.ini");

            InstanceMgr s_IMgr = null;
            try
            {
                // Any exception from the container lookup is swallowed and
                // InstanceMgr.ProcessInstance is used instead, so this path still works when
                // InstanceMgr is not registered.
                s_IMgr = context.GetInstance<InstanceMgr>();
            }
            catch
            {
                s_IMgr = InstanceMgr.ProcessInstance;
            }
            return new DatabaseClient(s_IMgr, dSN, userName, password);
        }

        #endregion
    }
}
