using System;
using System.Text;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Service provider name level of the inquiry; it holds only NM1 and no child levels.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
    public class LOOP_276_2100C : X12Item,iLOOP_276_2100C
	{
		private NM1 _nM1;


		public LOOP_276_2100C()
		{
			
			_nM1 = new NM1();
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
		 * Writes all Atomic Data Elements within this Composite as an XML string
		 * This is used by the X12Parser to write the XML string object.
		 * 
		 * @return	string
		 */
		public override string XML
		{
			get
			{
				StringBuilder xmlBuilder = new StringBuilder("<SERVICE_PROVIDER_NAME>");
				// With an empty NM1 the result is only the empty root element.
				if(!String.IsNullOrEmpty(_nM1.XML))
				{
					xmlBuilder.AppendFormat("<{0}>{1}</{0}>",  "NM1", _nM1.XML );
				}
				xmlBuilder.Append("</SERVICE_PROVIDER_NAME>");
				return xmlBuilder.ToString();
			}
		}
		
	} // End of X12 Parser Generated LOOP_276_2100C class
} // End of namespace
