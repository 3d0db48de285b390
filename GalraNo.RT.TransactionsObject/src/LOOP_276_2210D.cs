using System;
using System.Runtime.InteropServices;
using System.Text;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber service line of the inquiry, built like the dependent one, and its XML uses the
	/// same root element name.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
	public class LOOP_276_2210D : X12Item,iLOOP_276_2210D
	{
		private SVC _sVC;
		private REF _rEF;
		private DTP _dTP;


		public LOOP_276_2210D()
		{
			
			_sVC = new SVC();
			_rEF = new REF();
			_dTP = new DTP();
		}
		
		/**
        * The <code>SVC</code> element
        */
        public SVC SVC
		{
			get{ return this._sVC;}
			set{this._sVC = value;}
		}
		
		/**
        * The <code>REF</code> element
        */
        public REF REF
		{
			get{ return this._rEF;}
			set{this._rEF = value;}
		}
		
		/**
        * The <code>DTP</code> element
        */
        public DTP DTP
		{
			get{ return this._dTP;}
			set{this._dTP = value;}
		}
		
		/** 
		 * Writes all Atomic Data Elements within this Composite as an XML string
		 * This is used by the X12Parser to write the XML string object.
		 * 
		 * @return	string
		 */
		public override string XML
		{
			get
			{
				StringBuilder xmlBuilder = new StringBuilder("<SERVICE_LINE_INFORMATION>");
				// A segment with nothing to write produces no element, so a line with only DTP
				// yields just the DTP element.
				if(!String.IsNullOrEmpty(_sVC.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "SVC", _sVC.XML );
				}
				if(!String.IsNullOrEmpty(_rEF.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF", _rEF.XML );
				}
				if(!String.IsNullOrEmpty(_dTP.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "DTP", _dTP.XML );
				}
				xmlBuilder.Append("</SERVICE_LINE_INFORMATION>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2210D class
} // End of namespace
