/*
 * Holds one hierarchical-level record as four text values and renders them as a flat XML fragment.
 * The constructor sets every field to an empty string, and the properties read and write those
 * fields directly. The XML getter walks the fields in a fixed order and emits a child element only
 * for a field that is neither null nor empty. DataElements passes the instance to the inherited
 * RetrieveProperties each time it is read.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterface None means COM clients reach this class only through iHL, not through an
    /// automatically generated class interface.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class HL : X12Item, iHL
    {
        private string hierarchicalIdNumber;
        private string hierarchicalParentIdNumber;
        private string hierarchicalLevelCode;
        private string hierarchicalChildCode;

        /// <summary>
        /// Because every field starts as string.Empty, the getters never return null unless a
        /// caller assigns null explicitly.
        /// </summary>
        public HL()
        {
            this.hierarchicalIdNumber = string.Empty;
            this.hierarchicalParentIdNumber = string.Empty;
            this.hierarchicalLevelCode = string.Empty;
            this.hierarchicalChildCode = string.Empty;
        }
        public string HierarchicalIdNumber
        {
            get { return this.hierarchicalIdNumber; }
            set { this.hierarchicalIdNumber = value; }
        }

        public string HierarchicalParentIdNumber
        {
            get { return this.hierarchicalParentIdNumber; }
            set { this.hierarchicalParentIdNumber = value; }
        }

        public string HierarchicalLevelCode
        {
            get { return this.hierarchicalLevelCode; }
            set { this.hierarchicalLevelCode = value; }
        }

        public string HierarchicalChildCode
        {
            get { return this.hierarchicalChildCode; }
            set { this.hierarchicalChildCode = value; }
        }

        public override string XML
        {
            get
            {
                // The outer element is always written. A new HL yields
                // "<HIERARCHICAL_LEVEL></HIERARCHICAL_LEVEL>". With only HierarchicalIdNumber =
                // "1" set, it yields
                // "<HIERARCHICAL_LEVEL><HIERARCHICAL_ID_NUMBER>1</HIERARCHICAL_ID_NUMBER></HIERARCHICAL_LEVEL>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<HIERARCHICAL_LEVEL>");

                if (!string.IsNullOrEmpty(this.hierarchicalIdNumber))
                    s.AppendFormat("<{0}>{1}</{0}>", "HIERARCHICAL_ID_NUMBER", this.hierarchicalIdNumber);

                if (!string.IsNullOrEmpty(this.hierarchicalParentIdNumber))
                    s.AppendFormat("<{0}>{1}</{0}>", "HIERARCHICAL_PARENT_ID_NUMBER", this.hierarchicalParentIdNumber);

                if (!string.IsNullOrEmpty(this.hierarchicalLevelCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "HIERARCHICAL_LEVEL_CODE", this.hierarchicalLevelCode);

                if (!string.IsNullOrEmpty(this.hierarchicalChildCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "HIERARCHICAL_CHILD_CODE", this.hierarchicalChildCode);

                s.Append("</HIERARCHICAL_LEVEL>");

                return s.ToString();
            }
        }


        /// <summary>
        /// An expression-bodied property, so RetrieveProperties runs again on every read rather
        /// than caching a list.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
