using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent name level: one NM1 and the dependent claim trace levels below it.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
    public class LOOP_276_2100E : X12Item,iLOOP_276_2100E
	{
		private NM1 _nM1;
		private X12Collection<LOOP_276_2200E> _loop_2200E;


		public LOOP_276_2100E()
		{
			
			_nM1 = new NM1();
			// The trace levels start empty; a new instance renders with only the root element.
			_loop_2200E = new X12Collection<LOOP_276_2200E>();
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
        * <code>LOOP_276_2200E</code> Collection
        */
        public X12Collection<LOOP_276_2200E> Loop_2200E
		{
			get
			{
				_loop_2200E.MinUse = 0;
				_loop_2200E.MaxUse = 9999;
				return _loop_2200E;
			}
			set{_loop_2200E = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<DEPENDENT_NAME>");
				if(!String.IsNullOrEmpty(_nM1.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "NM1", _nM1.XML );
				}
				// The trace levels go inside the name element here; the dependent level also holds
				// its own list of them.
				if(!String.IsNullOrEmpty(_loop_2200E.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2200E", _loop_2200E.XML );
				}
				xmlBuilder.Append("</DEPENDENT_NAME>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2100E class
} // End of namespace
