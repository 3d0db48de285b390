/*
 * Holds one claim-level group of a 276 transaction as a tree of segment objects and renders it as
 * XML. The constructor creates every segment and the nested 2210D collection up front, so the XML
 * getter can read each child without a null check. Callers fill or replace children through the
 * paired properties and then read XML. XML walks the children in a fixed order and nests each
 * non-empty fragment under its own tag.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
    public class LOOP_276_2200D : X12Item,iLOOP_276_2200D
	{
		private TRN _tRN;
		private REF _rEF1;
		private REF _rEF2;
		private REF _rEF3;
		private REF _rEF4;
		private REF _rEF5;
		private REF _rEF6;
		private REF _rEF7;
		private AMT _aMT;
		private DTP _dTP;
		/// <summary>
		/// Nested service-line groups. The LOOP_2210D property stamps occurrence bounds on whatever
		/// collection this field holds each time it is read.
		/// </summary>
		private X12Collection<LOOP_276_2210D> _loop_2210D;


		/// <summary>
		/// Every field gets a fresh, empty instance here. If a setter later assigns null, the XML
		/// getter throws a NullReferenceException when it reaches that child.
		/// </summary>
		public LOOP_276_2200D()
		{
			
			_tRN = new TRN();
			_rEF1 = new REF();
			_rEF2 = new REF();
			_rEF3 = new REF();
			_rEF4 = new REF();
			_rEF5 = new REF();
			_rEF6 = new REF();
			_rEF7 = new REF();
			_aMT = new AMT();
			_dTP = new DTP();
			_loop_2210D = new X12Collection<LOOP_276_2210D>();
		}
		
		/**
        * The <code>TRN</code> element
        */
        public TRN TRN
		{
			get{ return this._tRN;}
			set{this._tRN = value;}
		}
		
		/**
        * The <code>REF1</code> element
        */
        public REF REF1
		{
			get{ return this._rEF1;}
			set{this._rEF1 = value;}
		}
		
		/**
        * The <code>REF2</code> element
        */
        public REF REF2
		{
			get{ return this._rEF2;}
			set{this._rEF2 = value;}
		}
		
		/**
        * The <code>REF3</code> element
        */
        public REF REF3
		{
			get{ return this._rEF3;}
			set{this._rEF3 = value;}
		}
		
		/**
        * The <code>REF4</code> element
        */
        public REF REF4
		{
			get{ return this._rEF4;}
			set{this._rEF4 = value;}
		}
		
		/**
        * The <code>REF5</code> element
        */
        public REF REF5
		{
			get{ return this._rEF5;}
			set{this._rEF5 = value;}
		}
		
		/**
        * The <code>REF6</code> element
        */
        public REF REF6
		{
			get{ return this._rEF6;}
			set{this._rEF6 = value;}
		}
		
		/**
        * The <code>REF7</code> element
        */
        public REF REF7
		{
			get{ return this._rEF7;}
			set{this._rEF7 = value;}
		}
		
		/**
        * The <code>AMT</code> element
        */
        public AMT AMT
		{
			get{ return this._aMT;}
			set{this._aMT = value;}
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
        * <code>LOOP_276_2210D</code> Collection
        */
        public X12Collection<LOOP_276_2210D> LOOP_2210D
		{
			get
			{
				// Bounds are rewritten on every read. Limits set on a collection passed to the
				// setter are replaced by 0 and 9999 the next time this getter runs.
				_loop_2210D.MinUse = 0;
				_loop_2210D.MaxUse = 9999;
				return _loop_2210D;
			}
			set{_loop_2210D = value;}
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
				// Children are appended in declaration order, and an empty or null child fragment
				// is skipped. If only TRN is filled and returns <a/>, the result is
				// <CLAIM_SUBMITTER_TRACE_NUMBER><TRN><a/></TRN></CLAIM_SUBMITTER_TRACE_NUMBER>. If
				// nothing is filled, the result is just the empty root pair.
				StringBuilder xmlBuilder = new StringBuilder("<CLAIM_SUBMITTER_TRACE_NUMBER>");
				if(!String.IsNullOrEmpty(_tRN.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "TRN", _tRN.XML );
				}
				if(!String.IsNullOrEmpty(_rEF1.XML))
				{
					// REF1 to REF7 are tested and written separately. An empty REF2 followed by a
					// filled REF3 still emits REF3 under its own numbered tag.
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF1", _rEF1.XML );
				}
				if(!String.IsNullOrEmpty(_rEF2.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF2", _rEF2.XML );
				}
				if(!String.IsNullOrEmpty(_rEF3.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF3", _rEF3.XML );
				}
				if(!String.IsNullOrEmpty(_rEF4.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF4", _rEF4.XML );
				}
				if(!String.IsNullOrEmpty(_rEF5.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF5", _rEF5.XML );
				}
				if(!String.IsNullOrEmpty(_rEF6.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF6", _rEF6.XML );
				}
				if(!String.IsNullOrEmpty(_rEF7.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "REF7", _rEF7.XML );
				}
				if(!String.IsNullOrEmpty(_aMT.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "AMT", _aMT.XML );
				}
				if(!String.IsNullOrEmpty(_dTP.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "DTP", _dTP.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2210D.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2210D", _loop_2210D.XML );
				}
				xmlBuilder.Append("</CLAIM_SUBMITTER_TRACE_NUMBER>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2200D class
} // End of namespace
