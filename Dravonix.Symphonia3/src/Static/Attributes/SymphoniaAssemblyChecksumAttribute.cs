using System;


namespace Dravonix.Symphonia3.Static.Attributes
{
	/// <summary>
	/// SymphoniaAssemblyChecksumAttribute is used to store the dll checksum, such that
	/// it can be read when the dll is loaded.<para/>
	/// The checksum is held as an array of bytes so that the attribute stays CLS compliant.
	/// </summary>
	[CLSCompliant(false)]
	[AttributeUsage(AttributeTargets.Assembly)]
	public sealed class SymphoniaAssemblyChecksumAttribute : Attribute
	{
		readonly byte[] checksum;
		
		/// <summary>constructor taking the checksum bytes</summary>
		public SymphoniaAssemblyChecksumAttribute(byte[] checksum)
		{
			this.checksum = checksum;
		}

		/// <value>a copy of the checksum bytes</value>
		public byte[] Checksum
		{
			get
			{
				// A copy is returned so callers cannot change the stored checksum.
				return (byte[])checksum.Clone();
			}
		}
	}
}
