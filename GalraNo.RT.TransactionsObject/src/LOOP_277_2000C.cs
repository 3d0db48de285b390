/*
 * Represents the provider-level group of a 277 transaction. It holds an HL segment, a required
 * 2100C name collection, one 2200C group and repeating 2000D children. Each child is created empty
 * in the constructor. XML emits the non-empty ones in that order under a single root tag.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_277_2000C : X12Item,iLOOP_277_2000C
	{
		private HL _hL;
		private X12Collection<LOOP_277_2100C> _loop_2100C;
		/// <summary>
		/// Held as one object, so one 2200C fragment at most is rendered per provider level.
		/// </summary>
		private LOOP_277_2200C _loop_2200C;
		private X12Collection<LOOP_277_2000D> _loop_2000D;


		public LOOP_277_2000C()
		{
			
			_hL = new HL();
			_loop_2100C = new X12Collection<LOOP_277_2100C>();
			_loop_2200C = new LOOP_277_2200C();
			_loop_2000D = new X12Collection<LOOP_277_2000D>();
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
        * <code>LOOP_277_2100C</code> Collection
        */
        public X12Collection<LOOP_277_2100C> Loop_2100C
		{
			get
			{
				// MinUse of 1 marks the name group as required here, while the 2000D children
				// below may be absent.
				_loop_2100C.MinUse = 1;
				_loop_2100C.MaxUse = 9999;
				return _loop_2100C;
			}
			set{_loop_2100C = value;}
		}
		
		/**
        * The <code>LOOP_277_2200C</code> element
        */
        public LOOP_277_2200C Loop_2200C
		{
			get{ return this._loop_2200C;}
			set{this._loop_2200C = value;}
		}
		
		/**
        * <code>LOOP_277_2000D</code> Collection
        */
        public X12Collection<LOOP_277_2000D> Loop_2000D
		{
			get
			{
				_loop_2000D.MinUse = 0;
				_loop_2000D.MaxUse = 9999;
				return _loop_2000D;
			}
			set{_loop_2000D = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<SERVICE_PROVIDER_LEVEL>");
				if(!String.IsNullOrEmpty(_hL.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "HL", _hL.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2100C.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2100C", _loop_2100C.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2200C.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2200C", _loop_2200C.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2000D.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2000D", _loop_2000D.XML );
				}
				xmlBuilder.Append("</SERVICE_PROVIDER_LEVEL>");
				return xmlBuilder.ToString();
			}
		}

        /// <summary>
        /// Only the level code is set; HierarchicalChildCode is left as it stands, unlike the
        /// receiver-level defaults, which also set the child code.
        /// </summary>
        public void SetDefaults() {
            _hL.HierarchicalLevelCode = "19";
        }
		
	} // End of X12 Parser Generated LOOP_277_2000C class
} // End of namespace
