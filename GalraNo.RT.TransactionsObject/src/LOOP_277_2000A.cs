using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Top level of the claim status response: the HL segment, the source names and the receiver
	/// levels. It has no SetDefaults, so its HL is never filled in here.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class LOOP_277_2000A : X12Item,iLOOP_277_2000A
	{
		private HL _hL;
		private X12Collection<LOOP_277_2100A> _loop_2100A;
		private X12Collection<LOOP_277_2000B> _loop_2000B;


		public LOOP_277_2000A()
		{
			
			_hL = new HL();
			_loop_2100A = new X12Collection<LOOP_277_2100A>();
			_loop_2000B = new X12Collection<LOOP_277_2000B>();
		}
		
		/**
        * The <code>HL</code> element
        */
        public HL HL
		{
			get{ return this._hL;}
			set{this._hL = value;}
		}
		
		/**
        * <code>LOOP_277_2100A</code> Collection
        */
        public X12Collection<LOOP_277_2100A> Loop_2100A
		{
			get
			{
				// A minimum of one means at least one source name is expected; the getter only
				// records the limit and adds no entry.
				_loop_2100A.MinUse = 1;
				_loop_2100A.MaxUse = 9999;
				return _loop_2100A;
			}
			set{_loop_2100A = value;}
		}
		
		/**
        * <code>LOOP_277_2000B</code> Collection
        */
        public X12Collection<LOOP_277_2000B> Loop_2000B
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
				StringBuilder xmlBuilder = new StringBuilder("<INFORMATION_SOURCE_LEVEL>");
				if(!String.IsNullOrEmpty(_hL.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "HL", _hL.XML );
				}
				// An empty collection renders nothing, so no LOOP_2100A wrapper appears when no
				// name was added.
				if(!String.IsNullOrEmpty(_loop_2100A.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2100A", _loop_2100A.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2000B.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000B", _loop_2000B.XML );
				}
				xmlBuilder.Append("</INFORMATION_SOURCE_LEVEL>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_277_2000A class
} // End of namespace
