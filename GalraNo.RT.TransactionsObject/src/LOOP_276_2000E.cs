using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent level of the inquiry: HL, DMG, one dependent name and the dependent claim traces.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_276_2000E : X12Item,iLOOP_276_2000E
	{
		private HL _hL;
		private DMG _dMG;
		/// <summary>
		/// The name is a single object and not a collection, so one dependent level holds one name.
		/// </summary>
		private LOOP_276_2100E _loop_2100E;
		private X12Collection<LOOP_276_2200E> _loop_2200E;


		public LOOP_276_2000E()
		{
			
			_hL = new HL();
			_dMG = new DMG();
			_loop_2100E = new LOOP_276_2100E();
			// Claim traces can hang here and also under the name, so they may appear at both
			// depths.
			_loop_2200E = new X12Collection<LOOP_276_2200E>();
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
        * The <code>DMG</code> element
        */
        public DMG DMG
		{
			get{ return this._dMG;}
			set{this._dMG = value;}
		}
		
		/**
        * The <code>LOOP_276_2100E</code> element
        */
        public LOOP_276_2100E Loop_2100E
		{
			get{ return this._loop_2100E;}
			set{this._loop_2100E = value;}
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
				StringBuilder xmlBuilder = new StringBuilder("<DEPENDENT_LEVEL>");
				if(!String.IsNullOrEmpty(_hL.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "HL", _hL.XML );
				}
				if(!String.IsNullOrEmpty(_dMG.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "DMG", _dMG.XML );
				}
				// The name level is written before this level's own trace list.
				if(!String.IsNullOrEmpty(_loop_2100E.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2100E", _loop_2100E.XML );
				}
				if(!String.IsNullOrEmpty(_loop_2200E.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "LOOP_2200E", _loop_2200E.XML );
				}
				xmlBuilder.Append("</DEPENDENT_LEVEL>");
				return xmlBuilder.ToString();
			}
		}

        /// <summary>
        /// Sets only the level code; other HL fields keep whatever the caller has set.
        /// </summary>
        public void SetDefaults() {
            _hL.HierarchicalLevelCode = "23";
        }
		
	} // End of X12 Parser Generated LOOP_276_2000E class
} // End of namespace
