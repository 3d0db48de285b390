/*
 * Builds the receiver-level group of a 277 transaction from an HL segment, an optional 2100B name
 * group, one 2200B group and repeating 2000C children. XML nests these in that fixed order under
 * one root element and skips any child whose fragment is empty. SetDefaults must be called
 * separately, because the constructor leaves HL blank.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class LOOP_277_2000B : X12Item,iLOOP_277_2000B
	{
		private HL _hL;
		private X12Collection<LOOP_277_2100B> _loop_2100B;
		/// <summary>
		/// A single object rather than a collection, so exactly one 2200B fragment can appear in
		/// the output.
		/// </summary>
		private LOOP_277_2200B _loop_2200B;
		private X12Collection<LOOP_277_2000C> _loop_2000C;


		public LOOP_277_2000B()
		{
			
			_hL = new HL();
			_loop_2100B = new X12Collection<LOOP_277_2100B>();
			_loop_2200B = new LOOP_277_2200B();
			_loop_2000C = new X12Collection<LOOP_277_2000C>();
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
        * <code>LOOP_277_2100B</code> Collection
        */
        public X12Collection<LOOP_277_2100B> Loop_2100B
		{
			get
			{
				_loop_2100B.MinUse = 0;
				// The 2100B collection is bounded to at most one entry, unlike the 9999 limit on
				// the 2000C children.
				_loop_2100B.MaxUse = 1;
				return _loop_2100B;
			}
			set{_loop_2100B = value;}
		}
		
		/**
        * The <code>LOOP_277_2200B</code> element
        */
        public LOOP_277_2200B Loop_2200B
		{
			get{ return this._loop_2200B;}
			set{this._loop_2200B = value;}
		}
		
		/**
        * <code>LOOP_277_2000C</code> Collection
        */
        public X12Collection<LOOP_277_2000C> Loop_2000C
		{
			get
			{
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
				StringBuilder xmlBuilder = new StringBuilder("<INFORMATION_RECEIVER_LEVEL>");
				if(!String.IsNullOrEmpty(_hL.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "HL", _hL.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2100B.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2100B", _loop_2100B.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2200B.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2200B", _loop_2200B.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2000C.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000C", _loop_2000C.XML );
				}
				xmlBuilder.Append("</INFORMATION_RECEIVER_LEVEL>");
				return xmlBuilder.ToString();
			}
		}

        /// <summary>
        /// Writes fixed codes into whichever HL object is currently assigned. Calling it before
        /// replacing HL loses the values; calling it after replacing HL with null throws.
        /// </summary>
        public void SetDefaults() {
            _hL.HierarchicalLevelCode = "21";
            _hL.HierarchicalChildCode = "1";
        }
		
	} // End of X12 Parser Generated LOOP_277_2000B class
} // End of namespace
