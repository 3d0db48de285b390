/*
 * Holds the parts of an acknowledgment transaction set whose ST code is set to 997, and renders
 * them as nested XML. The constructor creates every segment and collection, then calls SetDefaults
 * so the ST segment starts with that code. The repeating groups are exposed through getters that
 * write MinUse and MaxUse limits onto the collection each time it is read. The XML getter asks
 * each member for its own XML in a fixed order and wraps each non-empty result in a tag named
 * after that member, inside a FUNCTIONAL_ACKNOWLEDGMENT root. The error list and the escaped X12
 * text come last.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class FunctionalAcknowledgment : X12Item, iFunctionalAcknowledgment
    {
        ST sT;
        AK1 aK1;
        X12Collection<LOOP_997_AK2> loop_AK2;
        X12Collection<LOOP_997_AK2AK3> loop_AK2AK3;
        X12Collection<LOOP_997_2000> loop_2000;
        AK9 aK9;
        SE sE;
        /// <summary>
        /// Read and written through Exists only; the XML output does not include it.
        /// </summary>
        bool exists;
        /// <summary>
        /// Starts empty, so the X12 element is left out of the XML until a caller sets this text.
        /// </summary>
        string x12;
        X12Collection<X12Error> x12Errors;

        public FunctionalAcknowledgment()
        {
            this.sT = new ST();
            this.aK1 = new AK1();
            this.loop_AK2 = new X12Collection<LOOP_997_AK2>();
            this.loop_AK2AK3 = new X12Collection<LOOP_997_AK2AK3>();
            this.loop_2000 = new X12Collection<LOOP_997_2000>();
            this.aK9 = new AK9();
            this.sE = new SE();
            exists = false;
            this.x12 = string.Empty;
            this.x12Errors = new X12Collection<X12Error>();
            // Runs last so that the ST created above already exists when its code is written. An
            // ST assigned later through the setter does not get the code unless SetDefaults is
            // called again.
            this.SetDefaults();
        }

        [ComVisible(true)]
        public bool Exists
        {
            get { return this.exists; }
            set { this.exists = value; }
        }
        [ComVisible(true)]
        public ST ST
        {
            get { return this.sT; }
            set { this.sT = value; }
        }
        [ComVisible(true)]
        public AK1 AK1
        {
            get { return this.aK1; }
            set { this.aK1 = value; }
        }
        [ComVisible(true)]
        public X12Collection<LOOP_997_AK2> Loop_AK2
        {
            get
            {
                // The limits are written on every read, so any limits on a collection handed to
                // the setter are replaced at its next get. XML reads the field directly and never
                // applies them.
                this.loop_AK2.MinUse = 1;
                this.loop_AK2.MaxUse = 9999999;
                return this.loop_AK2;
            }
            set { this.loop_AK2 = value; }
        }
        [ComVisible(true)]
        public X12Collection<LOOP_997_AK2AK3> Loop_AK2AK3
        {
            get
            {
                this.loop_AK2AK3.MinUse = 1;
                this.loop_AK2AK3.MaxUse = 9999999;
                return this.loop_AK2AK3;
            }
            set { this.loop_AK2AK3 = value; }
        }
        [ComVisible(true)]
        public X12Collection<LOOP_997_2000> Loop_2000
        {
            get
            {
                this.loop_2000.MinUse = 1;
                // This group's upper limit is 999999, one digit shorter than the limit on the two
                // loops above.
                this.loop_2000.MaxUse = 999999;
                return this.loop_2000;
            }
            set { this.loop_2000 = value; }
        }

        [ComVisible(true)]
        public AK9 AK9
        {
            get { return this.aK9; }
            set { this.aK9 = value; }
        }

        [ComVisible(true)]
        public SE SE
        {
            get { return this.sE; }
            set { this.sE = value; }
        }

        [ComVisible(true)]
        public X12Collection<X12Error> X12Errors
        {
            get { return this.x12Errors; }
            set { this.x12Errors = value; }
        }
        [ComVisible(true)]
        public string X12
        {
            get { return this.x12; }
            set { this.x12 = value; }
        }

        public override string XML
        {
            get
            {
                // A member contributes only when its XML is neither null nor empty. For example,
                // an ST whose XML is "abc" adds <ST>abc</ST>, while empty output adds nothing. If
                // a member has been set to null through its setter, this getter throws
                // NullReferenceException when it reads that member.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "FUNCTIONAL_ACKNOWLEDGMENT" + ">");
                if (!string.IsNullOrEmpty(this.sT.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "ST", this.sT.XML);
                if (!string.IsNullOrEmpty(this.aK1.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK1", this.aK1.XML);
                if (!string.IsNullOrEmpty(this.loop_AK2.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_AK2", this.loop_AK2.XML);
                if (!string.IsNullOrEmpty(this.loop_AK2AK3.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_AK2AK3", this.loop_AK2AK3.XML);
                if (!string.IsNullOrEmpty(this.loop_2000.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_2000", this.loop_2000.XML);
                if (!string.IsNullOrEmpty(this.aK9.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK9", this.aK9.XML);
                if (!string.IsNullOrEmpty(this.sE.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SE", this.sE.XML);
                if (!string.IsNullOrEmpty(this.x12Errors.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12_ERRORS", this.x12Errors.XML);
                // The raw X12 is inserted XML-escaped.
                if (!string.IsNullOrEmpty(this.x12))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12", System.Security.SecurityElement.Escape(this.x12));
                x12XML.Append("</FUNCTIONAL_ACKNOWLEDGMENT>");
                return x12XML.ToString();
            }
        }

        public void SetDefaults()
        {
            // Writes the code into the current ST only and leaves the other segments as they are.
            this.sT.TransactionSetIdentifierCode = "997";
        }
    }
}
