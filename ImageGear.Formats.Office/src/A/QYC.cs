/*
 * Plain holder for five optional measurements: minimum and maximum width, first-line and last-line
 * height, and maximum line height. Null means the value has not been set. The class has no logic,
 * and the setters store any value exactly as given.
 */
namespace A
{
    internal class QYC
    {
        private System.Nullable<double> minWidth;
        private System.Nullable<double> maxWidth;
        private System.Nullable<double> firstLineHeight;
        private System.Nullable<double> lastLineHeight;
        private System.Nullable<double> maxLineHeight;
        public QYC()
        {
            // Makes explicit that every measurement starts as null, the same as the field
            // defaults, so readers must check HasValue before using one.
            MinWidth = default(System.Nullable<double>);
            MaxWidth = default(System.Nullable<double>);
            FirstLineHeight = default(System.Nullable<double>);
            LastLineHeight = default(System.Nullable<double>);
            MaxLineHeight = default(System.Nullable<double>);
        }
        public System.Nullable<double> MinWidth
        {
            get
            {
                return minWidth;
            }
            set
            {
                minWidth = value;
            }
        }
        public System.Nullable<double> MaxWidth
        {
            get
            {
                return maxWidth;
            }
            set
            {
                maxWidth = value;
            }
        }
        public System.Nullable<double> FirstLineHeight
        {
            get
            {
                return firstLineHeight;
            }
            set
            {
                firstLineHeight = value;
            }
        }
        public System.Nullable<double> LastLineHeight
        {
            get
            {
                return lastLineHeight;
            }
            set
            {
                lastLineHeight = value;
            }
        }
        public System.Nullable<double> MaxLineHeight
        {
            get
            {
                return maxLineHeight;
            }
            set
            {
                maxLineHeight = value;
            }
        }
    }
}
