using App.Annotations;

namespace App.Annotations
{
    /**
     * Internal class with methods compatible to convert C-type data to a C#-type data.
     */
    internal class NumericCell
    {
        /**
         * bit flag containing available options
         */
        internal long Raw;
        /**
         * Constructor.
         */
        public NumericCell()
        {
            Raw = 0;
        }
        /**
         * Returns true is flag equals any bit flag.
         */
        public bool Flag
        {
            get
            {
                if (Raw != 0)
                {
                    return true;
                }
                return false;
            }
            set
            {
                Raw = value ? 1 : 0;
            }
        }
        /**
         * Returns integer bit flag.
         */
        public int IntValue
        {
            get
            {
                return (int)Raw;
            }
            set
            {
                Raw = value;
            }
        }
        /**
         * Returns long bit flag.
         */
        public long LongValue
        {
            get
            {
                return Raw;
            }
            set
            {
                Raw = value;
            }
        }
    }
}
