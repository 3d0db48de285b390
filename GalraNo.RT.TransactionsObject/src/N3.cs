/*
 * Holds the two street address lines of an address segment and renders the non-empty ones as a
 * STREET_ADDRESSLINE XML fragment.
 */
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
	///  Subscriber Street Address
	///
	/// </summary>
    [Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class N3 :  X12Item, iN3
	{
		string addressLine1 = string.Empty;
		string addressLine2 = string.Empty;

		public N3() { }

		public string AddressLine1
		{
			get { return addressLine1; }
			set { addressLine1 = value; }
		}

		public string AddressLine2
		{
			get { return addressLine2; }
			set { addressLine2 = value; }
		}

        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<STREET_ADDRESSLINE>");
                if (!String.IsNullOrEmpty(addressLine1))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ADDRESS_LINE1", addressLine1);
                if (!String.IsNullOrEmpty(addressLine2))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ADDRESS_LINE2", addressLine2);
                
                sb.Append("</STREET_ADDRESSLINE>");
                return sb.ToString();
            }
        }

        /// <summary>
        /// Listed by the base class helper from this instance.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
