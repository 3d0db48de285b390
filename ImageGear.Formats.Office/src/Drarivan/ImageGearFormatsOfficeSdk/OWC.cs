/*
 * Holds a page size as a pair of doubles and an optional background colour, both plain read/write
 * properties that Reset sets back to null.
 */
using System.Windows;
using System.Windows.Media;
using static Drarivan.ImageGearOfficeSdk.OOXML.MVC;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class OWC
    {
        private KVC<double, double> pageSize;

        /// <summary>
        /// Nullable, so null means no background has been set; Reset restores that state.
        /// </summary>
        private Color? background;

        public OWC()
        {
        }

        public KVC<double, double> PageSize
        {
            get
            {
                return pageSize;
            }

            set
            {
                pageSize = value;
            }
        }

        public Color? Background
        {
            get
            {
                return background;
            }

            set
            {
                background = value;
            }
        }

        public void Reset()
        {
            PageSize = null;
            Background = null;
        }
    }
}
