/*
 * Creates, updates or deletes the three service-name option keys together. The monitoring and
 * web-services names are derived from the main service name through RosettaServiceNameHelper, so
 * each write keeps the three values consistent with one main name.
 */
using System;
using System.Data.Common;
using GalraNo.Hie.Configuration.AppUpdates;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.MRI.Helpers;
using GalraNo.Interfaces.MRI.Services.Installation;

namespace GalraNo.Interfaces.Installation.Process
{
	public class ServiceNamesComponentBase : ConfigurationOptionsComponetBase
	{
		/// <summary>
		/// Set by derived components before they change the keys: Item1 says whether a main name
		/// existed, and Item2 holds its value.
		/// </summary>
		protected Tuple<bool, string> PreviousServiceNameState { get; set; }
		/// <summary>
		/// Keys are written main first, and each derived name is computed from the argument, not
		/// read from the database.
		/// </summary>
		protected void CreateServiceNames(string mainServiceName)
		{
			DBRepository.CreateOptionValue("RosettaMainServiceName", mainServiceName);
			DBRepository.CreateOptionValue("RosettaMonitoringServiceName", RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName));
			DBRepository.CreateOptionValue("RosettaWebServicesServiceName", RosettaServiceNameHelper.GetHieGatewayServiceNameFromMainServiceName(mainServiceName));
		}

		protected void UpdateServiceNames(string mainServiceName)
		{
			DBRepository.UpdateOptionValue("RosettaMainServiceName", mainServiceName);
			DBRepository.UpdateOptionValue("RosettaMonitoringServiceName", RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName));
			DBRepository.UpdateOptionValue("RosettaWebServicesServiceName", RosettaServiceNameHelper.GetHieGatewayServiceNameFromMainServiceName(mainServiceName));
		}

		/// <summary>
		/// Deletes all three keys, so no part of the set is left behind.
		/// </summary>
		protected void RemoveServiceNames()
		{
			DBRepository.DeleteOptionValue("RosettaMainServiceName");
			DBRepository.DeleteOptionValue("RosettaMonitoringServiceName");
			DBRepository.DeleteOptionValue("RosettaWebServicesServiceName");
		}

	}
}
