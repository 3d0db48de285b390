using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	///  Several 834 Lines with the same assigned number can be further
	///  identified when they REFER to each other in a hierarchical manner by
	///  using one of the three segments under the LX, LI, or LS for the "child".
	///  The segments are under the condition that the LX (or LI) will be used 
	///  with the PLA segment to build the hierarchy tree while the LS is for 
	///  the enrollment line, i.e. various coverage(s) from one eligibility group 
	///  can be tied to each other.
	///
	/// This loop calls for a sequential loop id. 
	/// </summary>
	[Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class PLA : X12Item, iPLA
	{
		/// <summary>
		/// Every field starts as an empty string, so the XML getter leaves its tag out until a
		/// value is set.
		/// </summary>
		string actionCode = string.Empty;
		string entityIdentifierCode = string.Empty;
		string dateEffective = string.Empty;
		string timeEffective = string.Empty;
		string maintenanceReasonCode = string.Empty;

		public PLA() { }

		public string ActionCode
		{
			get { return actionCode; }
			set { actionCode = value; }
		}

		public string EntityIdentifierCode
		{
			get { return entityIdentifierCode; }
			set { entityIdentifierCode = value; }
		}

		public string DateEffective
		{
			get { return dateEffective; }
			set { dateEffective = value; }
		}

		public string TimeEffective
		{
			get { return timeEffective; }
			set { timeEffective = value; }
		}

		public string MaintenanceReasonCode
		{
			get { return maintenanceReasonCode; }
			set { maintenanceReasonCode = value; }
		}

        public override string XML
        {
            get
            {
                // Each element is written only when non-empty, so an untouched object renders as
                // an empty PLACE_OR_LOCATION wrapper.
                StringBuilder sb = new StringBuilder("<PLACE_OR_LOCATION>"); 

                // Values go into the tags as they are, without XML escaping, so a value holding
                // '<' or '&' yields malformed output.
                if (!String.IsNullOrEmpty(actionCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ACTION_CODE", actionCode);
                if (!String.IsNullOrEmpty(entityIdentifierCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE", entityIdentifierCode);
                if (!String.IsNullOrEmpty(dateEffective))
                    sb.AppendFormat("<{0}>{1}</{0}>", "DATE_EFFECTIVE", dateEffective);
                if (!String.IsNullOrEmpty(timeEffective))
                    sb.AppendFormat("<{0}>{1}</{0}>", "TIME_EFFECTIVE", timeEffective);
                if (!String.IsNullOrEmpty(maintenanceReasonCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "MAINTENANCE_REASON_CODE", maintenanceReasonCode);

                sb.Append("</PLACE_OR_LOCATION>");
                return sb.ToString();
            }
        }

        /// <summary>
        /// Computed on each read from this instance through the base helper, so it reflects the
        /// current property values.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
