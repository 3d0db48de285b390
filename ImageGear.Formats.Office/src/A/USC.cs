/*
 * Pairs a spacing amount with a TSC kind that says how to read it; a new instance starts at 0.0
 * with kind TSC.A.
 */
namespace A
{
    internal class USC
    {
        private double spacingValue;

        private TSC spacingType;

        public USC()
        {
            Value = 0.0;
            SpacingType = TSC.A;
        }

        public double Value
        {
            get
            {
                return spacingValue;
            }
            set
            {
                spacingValue = value;
            }
        }

        public TSC SpacingType
        {
            get
            {
                return spacingType;
            }
            set
            {
                spacingType = value;
            }
        }
    }
}
