/*
 * Attribute carrying one AllowNull flag, false by default, set to true by the bool constructor or
 * the setter.
 */
using System;

namespace GalraNo.iFX.Contract
{
	public class PatientSafetyMemberAttribute : Attribute
	{
		public PatientSafetyMemberAttribute()
		{
			AllowNull = false;
		}

		public PatientSafetyMemberAttribute(bool allowNull)
		{
			AllowNull = allowNull;
		}

		public bool AllowNull { get; set; }
	}
}
