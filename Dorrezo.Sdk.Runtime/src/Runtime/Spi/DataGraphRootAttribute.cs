/*
 * Marks a class as the root of a data graph; the attribute carries no data.
 */
using System;
namespace Dorrezo.Sdk.Runtime.Spi
{
	[AttributeUsage(AttributeTargets.Class), Serializable()]
	public sealed class DataGraphRootAttribute : System.Attribute
	{
		public DataGraphRootAttribute()
		{ }
	}
}
