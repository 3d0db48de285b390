/*
 * Stores eight text values plus one nested C001 composite and renders them inside an <INFORMATION>
 * element. The constructor sets the strings to empty and creates the composite, and the properties
 * read or replace fields directly. The XML getter emits the non-empty fields in declaration order.
 * Free-form text is passed through SecurityElement.Escape, and the composite contributes its own
 * XML string nested under COMPOSITE_UNIT_OF_MEASURE. DataElements passes the instance to the
 * inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterface None makes iIII the only COM-visible surface of this class.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class III : X12Item, iIII
    {
        private string codeListQualifierCode;
        private string industryCode;
        private string codeCategory;
        private string freeFormMessageText;
        private string quantity;
        /// <summary>
        /// Unlike the other fields, this holds an object, and its contribution to the output comes
        /// from that object's own XML property.
        /// </summary>
        private C001 compositeUnitOfMeasure;
        private string surfaceLayerPositionCode1;
        private string surfaceLayerPositionCode2;
        private string surfaceLayerPositionCode3;

        /// <summary>
        /// The composite is created here so the XML getter can read compositeUnitOfMeasure.XML
        /// without a null check. Anything assigned through CompositeUnitOfMeasure should therefore
        /// be a real instance.
        /// </summary>
        public III()
        {
            this.codeListQualifierCode = string.Empty;
            this.industryCode = string.Empty;
            this.codeCategory = string.Empty;
            this.freeFormMessageText = string.Empty;
            this.quantity = string.Empty;
            this.compositeUnitOfMeasure = new C001();
            this.surfaceLayerPositionCode1 = string.Empty;
            this.surfaceLayerPositionCode2 = string.Empty;
            this.surfaceLayerPositionCode3 = string.Empty;
        }

        public string CodeListQualifierCode
        {
            get { return this.codeListQualifierCode; }
            set { this.codeListQualifierCode = value; }
        }

        public string IndustryCode
        {
            get { return this.industryCode; }
            set { this.industryCode = value; }
        }

        public string CodeCategory
        {
            get { return this.codeCategory; }
            set { this.codeCategory = value; }
        }

        public string FreeFormMessageText
        {
            get { return this.freeFormMessageText; }
            set { this.freeFormMessageText = value; }
        }

        public string Quantity
        {
            get { return this.quantity; }
            set { this.quantity = value; }
        }

        public C001 CompositeUnitOfMeasure
        {
            get { return this.compositeUnitOfMeasure; }
            set { this.compositeUnitOfMeasure = value; }
        }

        public string SurfaceLayerPositionCode1
        {
            get { return this.surfaceLayerPositionCode1; }
            set { this.surfaceLayerPositionCode1 = value; }
        }

        public string SurfaceLayerPositionCode2
        {
            get { return this.surfaceLayerPositionCode2; }
            set { this.surfaceLayerPositionCode2 = value; }
        }

        public string SurfaceLayerPositionCode3
        {
            get { return this.surfaceLayerPositionCode3; }
            set { this.surfaceLayerPositionCode3 = value; }
        }

        public override string XML
        {
            get
            {
                System.Text.StringBuilder s = new System.Text.StringBuilder("<INFORMATION>");

                if (!string.IsNullOrEmpty(this.codeListQualifierCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "CODE_LIST_QUALIFIER_CODE", this.codeListQualifierCode);

                if (!string.IsNullOrEmpty(this.industryCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", this.industryCode);

                if (!string.IsNullOrEmpty(this.codeCategory))
                    s.AppendFormat("<{0}>{1}</{0}>", "CODE_CATEGORY", this.codeCategory);

                // SecurityElement.Escape turns <, >, &, double quote and apostrophe into entities,
                // so "A<B" is written as "A&lt;B". This is the only field the getter escapes; the
                // other values are written as stored.
                if (!string.IsNullOrEmpty(this.freeFormMessageText))
                    s.AppendFormat("<{0}>{1}</{0}>", "FREE_FORM_MESSAGE_TEXT", System.Security.SecurityElement.Escape(this.freeFormMessageText));

                if (!string.IsNullOrEmpty(this.quantity))
                    s.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", this.quantity);

                // The composite's XML property is read twice, once for the test and once for the
                // output. Its text is placed inside COMPOSITE_UNIT_OF_MEASURE unchanged, and the
                // element is omitted only when that text is null or empty.
                if (!string.IsNullOrEmpty(compositeUnitOfMeasure.XML))
                    s.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_UNIT_OF_MEASURE", compositeUnitOfMeasure.XML);

                // The three position codes are checked one by one. Setting only
                // SurfaceLayerPositionCode3 yields only SURFACE_LAYER_POSITION_CODE3, with no
                // placeholder elements for the first two.
                if (!string.IsNullOrEmpty(this.surfaceLayerPositionCode1))
                    s.AppendFormat("<{0}>{1}</{0}>", "SURFACE_LAYER_POSITION_CODE1", this.surfaceLayerPositionCode1);

                if (!string.IsNullOrEmpty(this.surfaceLayerPositionCode2))
                    s.AppendFormat("<{0}>{1}</{0}>", "SURFACE_LAYER_POSITION_CODE2", this.surfaceLayerPositionCode2);

                if (!string.IsNullOrEmpty(this.surfaceLayerPositionCode3))
                    s.AppendFormat("<{0}>{1}</{0}>", "SURFACE_LAYER_POSITION_CODE3", this.surfaceLayerPositionCode3);

                s.Append("</INFORMATION>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Each read calls RetrieveProperties again.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
