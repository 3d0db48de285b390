/*
 * Declares four internal enums that classify tree entries, context menu slots, tree images and
 * node actions. Each member takes its implicit value by position, counting from zero, so the order
 * of members matters.
 */
namespace GalraNo.Interfaces.RosettaClient
{
	internal enum AgentsTreeEntityType
	{
		Service,
		DSN,
		Agent,
		HIEGateway,
		Unknown,
		FtpService,
		FtpAgent,
		ImmunizationService
	}

	/// <summary>
	/// Dividers count as members here, so StartAgent is 3 and StartService is 6; adding or moving
	/// an entry shifts every later value.
	/// </summary>
	internal enum ContextMenuIndex
	{
        StartAll,
        StopAll,
        ViewLogFolder,
        StartAgent,
		StopAgent,
        FirstDivider,
		StartService,
		StopService,
		RestartService,
        SecondDivider,
        ConfigurationOptions,
        AgentOptions,
        AddHieGateway,
		AddFtpService,
		RemoveFtpService,
        ThirdDivider,
        RestartIIS,
		AddImmunizationService,
        ResetAgentStatistics,
        ResetAllAgentStatistics,
	}

	internal enum TreeImageIndex
	{
		RootIndex,
		ServiceRunningIndex,
		DsnIndex,
		RunningAgentIndex,
		StoppedAgentIndex,
		InvalidAgentIndex,
		ServiceStoppedIndex,
		HIEGateway,
		RunningFtpAgentIndex,
		FtpServiceRunningIndex,
		StoppedFtpAgentIndex,
		FtpServiceStoppedIndex,
		ImmunizationService,
		Default
	}

	internal enum NodeAction
	{
		Select,
		Check,
		RestoreTop
	}
}
