using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Information source name level: NM1, PER contact and the receiver levels nested under it.
	/// </summary>
	[Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
	public class LOOP_276_2100A : X12Item,iLOOP_276_2100A
	{
		private NM1 _nM1;
		private PER _pER;
		private X12Collection<LOOP_276_2000B> _loop_2000B;


		public LOOP_276_2100A()
		{
			
			_nM1 = new NM1();
			// PER is always built, but it appears in the XML only when it has content.
			_pER = new PER();
			_loop_2000B = new X12Collection<LOOP_276_2000B>();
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
        * The <code>PER</code> element
        */
        public PER PER
		{
			get{ return this._pER;}
			set{this._pER = value;}
		}
		
		/**
        * <code>LOOP_276_2000B</code> Collection
        */
        public X12Collection<LOOP_276_2000B> Loop_2000B
		{
			get
			{
				_loop_2000B.MinUse = 0;
				_loop_2000B.MaxUse = 9999;
				return _loop_2000B;
			}
			set{_loop_2000B = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<INFORMATION_SOURCE_NAME>");
				if(!String.IsNullOrEmpty(_nM1.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "NM1", _nM1.XML );
				}
				// The contact follows the name and comes before the child levels; moving it
				// changes the output order.
				if(!String.IsNullOrEmpty(_pER.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "PER", _pER.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2000B.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000B", _loop_2000B.XML );
				}
				xmlBuilder.Append("</INFORMATION_SOURCE_NAME>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2100A class
} // End of namespace
