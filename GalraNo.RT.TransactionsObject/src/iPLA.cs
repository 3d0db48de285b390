/*
 * COM-visible contract for the segment with an action code, entity identifier code, effective date
 * and time, maintenance reason code and the element list.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iPLA
	{
		string ActionCode
		{
			get;
			set;
		}
		string EntityIdentifierCode
		{
			get;
			set;
		}
		string DateEffective
		{
			get;
			set;
		}
		string TimeEffective
		{
			get;
			set;
		}
		string MaintenanceReasonCode
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
