/*
 * Assembly-level attribute, allowed once per assembly, that holds the description string given to
 * its constructor and returns it unchanged from Description.
 */
using System;

namespace Dravonix.Symphonia3.Static.Attributes
{
		[AttributeUsage(AttributeTargets.Assembly, AllowMultiple=false)]
		public sealed class SymphoniaAssemblyDescriptionAttribute : Attribute
		{		
			public SymphoniaAssemblyDescriptionAttribute( string description )
			{				
				this.description = description;
			}
			
			public string Description
			{
				get
				{					
					return description;
				}
			}
			
			private string description;
		}
}
