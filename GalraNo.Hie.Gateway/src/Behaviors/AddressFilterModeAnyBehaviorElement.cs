/*
 * Configuration element that lets a WCF behavior section create an AddressFilterModeAnyBehavior.
 */
using System;
using System.ServiceModel.Configuration;

namespace GalraNo.Hie.Gateway.Behaviors
{
	public class AddressFilterModeAnyBehaviorElement : BehaviorExtensionElement
	{
		public override Type BehaviorType
		{
			get { return typeof(AddressFilterModeAnyBehavior); }
		}

		

		protected override object CreateBehavior()
		{
			return new AddressFilterModeAnyBehavior();
		}
	}
}
