using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber name level: NM1, the subscriber claim traces, and the dependent levels nested
	/// below it.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_276_2100D : X12Item,iLOOP_276_2100D
	{
		private NM1 _nM1;
		private X12Collection<LOOP_276_2200D> _loop_2200D;
		/// <summary>
		/// Dependent levels sit under the subscriber name here, not beside it.
		/// </summary>
		private X12Collection<LOOP_276_2000E> _loop_2000E;


		public LOOP_276_2100D()
		{
			
			_nM1 = new NM1();
			_loop_2200D = new X12Collection<LOOP_276_2200D>();
			_loop_2000E = new X12Collection<LOOP_276_2000E>();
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
        * <code>LOOP_276_2200D</code> Collection
        */
        public X12Collection<LOOP_276_2200D> Loop_2200D
		{
			get
			{
				_loop_2200D.MinUse = 0;
				_loop_2200D.MaxUse = 9999;
				return _loop_2200D;
			}
			set{_loop_2200D = value;}
		}
		
		/**
        * <code>LOOP_276_2000E</code> Collection
        */
        public X12Collection<LOOP_276_2000E> Loop_2000E
		{
			get
			{
				_loop_2000E.MinUse = 0;
				_loop_2000E.MaxUse = 9999;
				return _loop_2000E;
			}
			set{_loop_2000E = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<SUBSCRIBER_NAME>");
				if(!String.IsNullOrEmpty(_nM1.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "NM1", _nM1.XML );
				}
				// The trace levels are written before the dependent levels, so the subscriber's
				// own claims come first.
				if(!String.IsNullOrEmpty(_loop_2200D.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2200D", _loop_2200D.XML );
				}
				// An empty dependent list adds no LOOP_2000E element.
				if(!String.IsNullOrEmpty(_loop_2000E.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000E", _loop_2000E.XML );
				}
				xmlBuilder.Append("</SUBSCRIBER_NAME>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2100D class
} // End of namespace
