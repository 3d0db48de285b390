/*
 * Wraps the base upgrade manager, handing it this class's own assembly and, optionally, a
 * background worker, and exposes its IREM and Upgrade through the explicit
 * Contracts.IIRemUpgradeMgr members.
 */
using GalraNo.Hie.Configuration;
using System;
using System.ComponentModel;
using System.Reflection;

namespace GalraNo.Interfaces.IREMUpgrade
{
	public class IREMUpgradeMgr : BaseIREMUpgradeMgr, Contracts.IIRemUpgradeMgr
	{
		public IREMUpgradeMgr(string iREM) : 
			base(iREM, Assembly.GetAssembly(typeof(IREMUpgradeMgr)))
		{
			
		}
		public IREMUpgradeMgr(string iREM, BackgroundWorker backgroundWorker)
			: base(iREM, Assembly.GetAssembly(typeof(IREMUpgradeMgr)), backgroundWorker)
		{

		}

		String Contracts.IIRemUpgradeMgr.IREM
		{
			get { return this.IREM; }
		}
		


		/// <summary>
		/// Left empty: no extra work runs before an upgrade.
		/// </summary>
		protected override void PreUpgradeProcessing()
		{
		}

		Hie.Configuration.UpgradeResult Contracts.IIRemUpgradeMgr.Upgrade(string iREM)
		{
			return base.Upgrade(iREM);
		}
	}
}
