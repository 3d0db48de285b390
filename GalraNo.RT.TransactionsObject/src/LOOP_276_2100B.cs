using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Information receiver name level: NM1 and the provider levels under it. It carries no
	/// ComVisible attribute.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	public class LOOP_276_2100B : X12Item,iLOOP_276_2100B
	{
		private NM1 _nM1;
		private X12Collection<LOOP_276_2000C> _loop_2000C;


		public LOOP_276_2100B()
		{
			
			_nM1 = new NM1();
			_loop_2000C = new X12Collection<LOOP_276_2000C>();
		}
		
		/**
        * The <code>NM1</code> element
        */
        public NM1 NM1
		{
			get{ return this._nM1;}
			set{this._nM1 = value;}
		}
		
		/**
        * <code>LOOP_276_2000C</code> Collection
        */
        public X12Collection<LOOP_276_2000C> Loop_2000C
		{
			get
			{
				// Zero to 9999 provider levels; the limits are set again on every read.
				_loop_2000C.MinUse = 0;
				_loop_2000C.MaxUse = 9999;
				return _loop_2000C;
			}
			set{_loop_2000C = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<INFORMATION_RECEIVER_NAME>");
				if(!String.IsNullOrEmpty(_nM1.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "NM1", _nM1.XML );
				}
				// The provider levels are written inside the name element, after NM1.
				if(!String.IsNullOrEmpty(_loop_2000C.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000C", _loop_2000C.XML );
				}
				xmlBuilder.Append("</INFORMATION_RECEIVER_NAME>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2100B class
} // End of namespace
