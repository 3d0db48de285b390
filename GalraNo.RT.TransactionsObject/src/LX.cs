/*
 * Holds the assigned number of a line counter segment and renders it as XML; the segment name is
 * stored but not written.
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
	///  Provider Information
	///  
	///  Notes: 1		Along with Line Item Number (LX), this segment will identify the start 
	///				of the Provider Information loop.
	///
	/// </summary>
    [Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class LX : X12Item, iLX
	{
		string assignedNumber = string.Empty;
        /// <summary>
        /// segmentName stays out of the XML output and is reachable only through its property and
        /// the interface.
        /// </summary>
        string segmentName = string.Empty;

		public LX() { }

		public string AssignedNumber
		{
			get { return assignedNumber; }
			set { assignedNumber = value; }
		}

        public string SegmentName
        {
            get { return segmentName; }
            set { segmentName = value; }
        }

        public override string XML
        {
            get
            {
                // The outer and inner elements share the name ASSIGNED_NUMBER, so a value of 1
                // yields <ASSIGNED_NUMBER><ASSIGNED_NUMBER>1</ASSIGNED_NUMBER></ASSIGNED_NUMBER>,
                // and an empty value yields only the outer pair.
                StringBuilder sb = new StringBuilder("<ASSIGNED_NUMBER>");
                
                if (!String.IsNullOrEmpty(assignedNumber))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ASSIGNED_NUMBER", assignedNumber);

                sb.Append("</ASSIGNED_NUMBER>");
                return sb.ToString();
            }
        }

        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
