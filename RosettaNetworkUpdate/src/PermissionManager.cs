using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;

namespace RosettaNetworkUpdate
{
    /// <summary>What a check that found nothing wrong reports.</summary>
    public static class ModuleErrorStatus
    {
        public const Status NoError = Status.Success;
    }

    /// <summary>
    /// Checks that an environment can be updated: its folders exist and can be written, a backup
    /// folder can be made, its version control file is there and writable, and its database
    /// answers with the environment's login.
    /// </summary>
    public class PermissionManager
    {
        private readonly GalraNoEnvironment environment;

        public PermissionManager(GalraNoEnvironment environment)
        {
            if (environment == null)
            {
                throw new ArgumentNullException("environment");
            }
            this.environment = environment;
        }

        /// <summary>Every check in turn; the first that fails gives the result.</summary>
        public SuccessStatus CheckAllPermissions()
        {
            SuccessStatus result = CheckDirectories();
            if (result.Status == Status.Success) result = CheckBackUpPath();
            if (result.Status == Status.Success) result = CheckVCFFileExists();
            if (result.Status == Status.Success) result = CheckVCFFileWritable();
            if (result.Status == Status.Success) result = CheckDBAccess();
            return result;
        }

        public SuccessStatus CheckVCFFileExists()
        {
            return File.Exists(environment.VCFFilePath) ? Result(Status.Success, "") : Result(Status.VCFFileNotFound, environment.VCFFilePath);
        }

        public SuccessStatus CheckDBAccess()
        {
            try
            {
                using (new DatabaseClient(new InstanceMgr("RosettaNetworkUpdate"), environment.NGConfigInfo.SourceOne,
                    environment.NGConfigInfo.UserName, environment.NGConfigInfo.Password))
                {
                }
                return Result(Status.Success, "");
            }
            catch (Exception ex)
            {
                return Result(Status.NoDBConnection, ex.Message);
            }
        }

        private SuccessStatus CheckDirectories()
        {
            if (!Directory.Exists(environment.EnvironmentPath))
            {
                return Result(Status.EnvironmentRootNotFound, environment.EnvironmentPath);
            }
            if (!Directory.Exists(environment.RosettaPath))
            {
                return Result(Status.HTPathNotFound, environment.RosettaPath);
            }
            return CheckWriteAndDelete(environment.RosettaPath, Status.HTPathNotWritable, Status.HTPathNotDeleteable);
        }

        private SuccessStatus CheckBackUpPath()
        {
            try
            {
                Directory.CreateDirectory(environment.RosettaBackUpPath);
            }
            catch (Exception ex)
            {
                return Result(Status.BackUpPathNotCreatable, ex.Message);
            }
            SuccessStatus result = CheckWriteAndDelete(environment.RosettaBackUpPath, Status.BackUpPathNotWritable, Status.BackUpPathNotDeleteable);
            try
            {
                Directory.Delete(environment.RosettaBackUpPath);
            }
            catch (Exception ex)
            {
                if (result.Status == Status.Success) result = Result(Status.BackUpPathNotDeleteable, ex.Message);
            }
            return result;
        }

        private SuccessStatus CheckVCFFileWritable()
        {
            try
            {
                using (new FileStream(environment.VCFFilePath, FileMode.Open, FileAccess.ReadWrite))
                {
                }
                return Result(Status.Success, "");
            }
            catch (Exception ex)
            {
                return Result(Status.VCFFileNotWritable, ex.Message);
            }
        }

        private static SuccessStatus CheckWriteAndDelete(string directory, Status notWritable, Status notDeleteable)
        {
            string probe = Path.Combine(directory, "RosettaNetworkUpdate." + Guid.NewGuid().ToString("N") + ".tmp");
            try
            {
                File.WriteAllText(probe, string.Empty);
            }
            catch (Exception ex)
            {
                return Result(notWritable, ex.Message);
            }
            try
            {
                File.Delete(probe);
            }
            catch (Exception ex)
            {
                return Result(notDeleteable, ex.Message);
            }
            return Result(Status.Success, "");
        }

        private static SuccessStatus Result(Status status, string innerError)
        {
            return new SuccessStatus { Status = status, InnerError = innerError };
        }
    }
}
