/*
 * Holds a page size, a page margin and a list of theme colour pairs for a Wordprocessing document.
 * Each is a plain read/write property with no validation, and Reset returns all three to null.
 */
using System.Collections.Generic;
using System.Windows;
using DocumentFormat.OpenXml.Wordprocessing;
using static Drarivan.ImageGearOfficeSdk.OOXML.MVC;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class NWC
    {
        private PageSize pageSize;

        private PageMargin pageMargin;
        /// <summary>
        /// Each entry pairs two ThemeColorValues. It is null until set, and null again after Reset.
        /// </summary>
        private List<KVC<ThemeColorValues, ThemeColorValues>> colorSchemeMapping;

        public NWC()
        {
        }

        public PageSize PageSize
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

        public PageMargin PageMargin
        {
            get
            {
                return pageMargin;
            }

            set
            {
                pageMargin = value;
            }
        }

        public List<KVC<ThemeColorValues, ThemeColorValues>> ColorSchemeMapping
        {
            get
            {
                return colorSchemeMapping;
            }

            set
            {
                colorSchemeMapping = value;
            }
        }

        /// <summary>
        /// After this call, callers that read any of the three properties must handle null.
        /// </summary>
        public void Reset()
        {
            PageSize = null;
            PageMargin = null;
            ColorSchemeMapping = null;
        }
    }
}
