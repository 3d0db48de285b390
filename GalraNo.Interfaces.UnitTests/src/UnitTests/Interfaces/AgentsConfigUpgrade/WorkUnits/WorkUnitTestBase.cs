/*
 * Before each test, builds a new work unit of type T and a database client for the UnitTest
 * instance, and after each test disposes that client. Tests reach non-public work unit methods by
 * name through GetMethodToTest and InvokeTestMethod. They can also read, insert or count
 * configuration_options rows, and these helpers use the current AgentName when no agent name is
 * passed.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	/// <summary>
	/// This is the base clase intended to be used by all other test workunit classes.
	/// It sets up all common functions used by workunit tests.
	/// </summary>
	/// <typeparam name="T">Type of workunit to test</typeparam>
	public abstract class WorkUnitTestBase<T> where T : class, IWorkUnit, new()
	{
		protected T WorkUnit { get; private set; }
		protected DatabaseClient DbClient { get; private set; }
		protected List<string> AgentNames { get; set; }
		protected string AgentName { get; set; }
		protected string AgentType { get; set; }
		protected string MethodNameToTest { get; set; }

		[SetUp]
		protected virtual void SetUp()
		{
			// The new() constraint on T lets each test get its own work unit instance.
			WorkUnit = new T();
			DbClient = new DatabaseClient(new InstanceMgr("UnitTest"), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
			AgentNames = new List<string>();
		}

		[TearDown]
		protected virtual void TearDown()
		{
			// The null check and reset make a second TearDown call do nothing.
			if (DbClient == null) return;

			DbClient.Dispose();
			DbClient = null;
		}

		protected virtual MethodInfo GetMethodToTest(string methodName, Type[] types = null, BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.NonPublic)
		{
			// Type.EmptyTypes selects a parameterless overload; the default flags match only
			// non-public instance methods, so public or static methods need other binding flags.
			if (types == null)
				types = Type.EmptyTypes;
			return typeof(T).GetMethod(methodName, bindingFlags, null, types, null);
		}

		protected virtual TU InvokeTestMethod<TU>(MethodInfo method, object[] parameters)
		{
			// The return value is cast to TU, which throws InvalidCastException for an
			// incompatible type; a null return casts to any reference type.
			return (TU)(method.Invoke(WorkUnit, parameters));
		}

		protected string GetOptionValueFromConfigurationOptions(string keyName, string agentName = null)
		{
			if(agentName == null)
				agentName = AgentName;

			var where = "where instance_name = @instanceName and key_name = @option ";

			return DbClient.ExecuteSmartValue("Select option_value from configuration_options " + @where, new SmartParam("@instanceName", agentName), new SmartParam("@option", keyName)).GetString();
		}

		protected void ConfigurationOptionsInsert(string keyName, string optionValue, string agentName = null)
		{
			if (agentName == null)
				agentName = AgentName;

			DbClient.ExecuteNonQuery( "insert into configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by) " +
																					" values ('Rosetta Interface Engine', @agentName, @keyName, @optionValue, 0, 0)", 
																					new SmartParam("@optionValue", optionValue), new SmartParam("@agentName", agentName), new SmartParam("@keyName", keyName));
		}

		protected decimal ConfigurationOptionsCount(string keyName, string agentName = null)
		{
			if (agentName == null)
				agentName = AgentName;

			var where = "where instance_name = @instanceName and key_name = @keyName";

			// The count is cast to decimal, so this depends on ExecuteScalar returning that type
			// for count(*).
			return (decimal)DbClient.ExecuteScalar("Select count(*) from configuration_options " + @where, new SmartParam("@instanceName", agentName), new SmartParam("@keyName", keyName));
		}
	}
}
