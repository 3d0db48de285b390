using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent service line of the inquiry. Unlike the similar classes here, it carries no
	/// ComVisible attribute.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	public class LOOP_276_2210E : X12Item,iLOOP_276_2210E
	{
		private SVC _sVC;
		private REF _rEF;
		private DTP _dTP;


		public LOOP_276_2210E()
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
				// SVC, REF and DTP are always built in the constructor, so none of them is null
				// unless a setter is given null, which would then fail here.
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
		
	} // End of X12 Parser Generated LOOP_276_2210E class
} // End of namespace
