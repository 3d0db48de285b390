/*
 * Deletes every agent whose name starts with "NgShare_", ignoring case. The names come from the
 * database, and each deletion uses a config manager loaded from the install directory's config
 * file. LoadConfiguration must run first, because it stores the install path and gives the
 * repository its database connection. An error ends the loop and returns a failure result with
 * only the exception message, so agents deleted before the error stay deleted. Revert restores
 * nothing.
 */
using GalraNo.Interfaces.Installation.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Data.SqlClient;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallRemoveNgShareAgents : IProcessComponent, IProgressEventHandler
    {
	    private AgentsRepository agentsRepository;
	    /// <summary>
	    /// Set in LoadConfiguration and used by Execute to locate the config file.
	    /// </summary>
	    private String installPath;

	    public UninstallRemoveNgShareAgents(AgentsRepository agentsRepository)
	    {
		    this.agentsRepository = agentsRepository;
	    }

		public event EventHandler<ProgressEventArgs> ProgressChanged;

	    public void LoadConfiguration(RosettaInstallConfiguration configuration)
	    {
		    installPath = configuration.InstallPath;
			agentsRepository.DatabaseConnection = configuration.DatabaseConnection;
	    }

	    public OperationResult Execute()
	    {
		    try
		    {
			    // The config file is loaded before the database query, and the same loaded
			    // instance is passed to every deletion.
			    var configApi = new ConfigManager(ConfigFileHelper.CreateFullConfigPath(installPath));

			    configApi.Load();

			    var agentNames = agentsRepository.RetrieveAllAgentNames();

			    foreach (string name in agentNames)
			    {
				    // Both sides are lowered, so "ngshare_x" and "NGSHARE_X" match, while
				    // "NgShareX" does not because it lacks the underscore.
				    if (name.ToLower().StartsWith("NgShare_".ToLower()))
				    {
					    RestApiAgentManager.DeleteAgent(name, configApi);
				    }
			    }

			    return new OperationResult
				    {
					    Status = OperationStatus.Success
				    };
		    }
		    catch (Exception ex)
		    {
			    return new OperationResult
				    {
					    Status = OperationStatus.Failure,
					    Error = ex.Message
				    };
		    }
	    }

	    public OperationResult Revert()
	    {
		    return new OperationResult
			    {
				    Status = OperationStatus.Success
			    };
	    }

	    protected void UpdateProgress(string description)
	    {
		    if (ProgressChanged != null)
		    {
			    ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = description, PercentComplete = -1 });
		    }
	    }
    }
}
