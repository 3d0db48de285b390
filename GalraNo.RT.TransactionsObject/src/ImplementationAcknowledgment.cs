/*
 * Models an acknowledgment transaction set whose ST code is set to 999 and serializes it as XML
 * under an Implementation_ACKNOWLEDGMENT root. The constructor builds each segment and the error
 * collection, then calls SetDefaults to write the code into the new ST. Unlike the 997 class it
 * has a single repeating group, Loop_2000, whose getter sets its limits to 1..9999 on each read.
 * XML visits ST, AK1, the loop, AK9, SE and the errors, then the escaped X12 text, wrapping each
 * non-empty piece in its own element.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class ImplementationAcknowledgment : X12Item, iImplementationAcknowledgment
    {
        ST sT;
        AK1 aK1;
        X12Collection<LOOP_999_2000> loop_2000;
        AK9 aK9;
        SE sE;
        bool exists;
        string x12;
        X12Collection<X12Error> x12Errors;


        public ImplementationAcknowledgment()
        {
            this.sT = new ST();
            this.aK1 = new AK1();
            this.loop_2000 = new X12Collection<LOOP_999_2000>();
            this.aK9 = new AK9();
            this.sE = new SE();
            exists = false;
            this.x12 = string.Empty;
            this.x12Errors = new X12Collection<X12Error>();
            // Must follow the ST assignment above. An ST set later through the setter lacks the
            // 999 code until this method is called again.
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
        public X12Collection<LOOP_999_2000> Loop_2000
        {
            get
            {
                // Rewritten on every get. XML reads the field itself and so never touches these
                // limits.
                this.loop_2000.MinUse = 1;
                this.loop_2000.MaxUse = 9999;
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
                // The root tag is mixed case, unlike the upper-case child tags, so a reader that
                // matches names exactly must use this spelling. Member XML that is null or empty
                // is skipped, and that member then adds no element.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "Implementation_ACKNOWLEDGMENT" + ">");
                if (!string.IsNullOrEmpty(this.sT.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "ST", this.sT.XML);
                if (!string.IsNullOrEmpty(this.aK1.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK1", this.aK1.XML);
                if (!string.IsNullOrEmpty(this.loop_2000.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_2000", this.loop_2000.XML);
                if (!string.IsNullOrEmpty(this.aK9.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK9", this.aK9.XML);
                if (!string.IsNullOrEmpty(this.sE.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SE", this.sE.XML);
                if (!string.IsNullOrEmpty(this.x12Errors.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12_ERRORS", this.x12Errors.XML);
                // The X12 text is appended XML-escaped and only when it is non-empty.
                if (!string.IsNullOrEmpty(this.x12))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12", System.Security.SecurityElement.Escape(this.x12));
                x12XML.Append("</Implementation_ACKNOWLEDGMENT>");
                return x12XML.ToString();
            }
        }

        /// <summary>
        /// This writes the ST transaction set code of the implementation acknowledgment, 999.
        /// </summary>
        public void SetDefaults()
        {
            this.sT.TransactionSetIdentifierCode = "999";
        }
    }
}
