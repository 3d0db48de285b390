/*
 * Loads print-preview toolbar icons or credit card icons from MITAREXImages and converts each one
 * to a WPF BitmapImage, stored under a fixed upper-case key. The parameterless constructor fills
 * only the toolbar dictionary, and the string constructor fills only the demand dictionary, so on
 * any one instance the other property returns null. Every image passes through
 * Utilities.TransparentImage and then Utilities.GetBitmapImage inside a using block, so the source
 * Image is disposed and only the converted BitmapImage is kept. When the image library returns
 * null, that image is skipped and its key is absent.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Media.Imaging;
using GalraNo.Epm.Components.Images;

namespace GalraNo.Epm.Components.PrintDocuments
{
    internal class ImageHealper
    {
        /// <summary>
        /// Holds FIRSTENABLED, PREVENABLED, NEXTENABLED and LASTENABLED plus the four matching
        /// DISABLED keys, and is filled only by the parameterless constructor.
        /// </summary>
        private Dictionary<string, BitmapImage> _toolBarIconList = new Dictionary<string, BitmapImage>();
        /// <summary>
        /// Holds AMEX, DISCOVER, MASTERCARD and VISA, and is filled only when the string
        /// constructor is given CREDITCARDINFO.
        /// </summary>
        private Dictionary<string, BitmapImage> _demandIconList = new Dictionary<string, BitmapImage>();
        internal ImageHealper()
        {
            PrepareToolBarIconList();
        }

        /// <summary>
        /// sOption must not be null, because PrepareDemandIconList calls ToUpper on it.
        /// </summary>
        internal ImageHealper(string sOption)
        {
            PrepareDemandIconList(sOption);
        }

        internal Dictionary<string, BitmapImage> ToolBarIconList
        {
            get
            {
                // Callers get null rather than an empty dictionary when this instance was built
                // with an option, and also when every toolbar image came back null.
                if (_toolBarIconList.Count <= 0)
                {
                    return null;
                }
                else
                {
                    return _toolBarIconList;
                }
            }
        }

        internal Dictionary<string, BitmapImage> DemandIconList
        {
            get
            {
                // Null when the option was not CREDITCARDINFO or when none of the four card images
                // loaded.
                if (_demandIconList.Count <= 0)
                {
                    return null;
                }
                else
                {
                    return _demandIconList;
                }
            }
        }

        private void PrepareToolBarIconList()
        {
            Image img = null;
            // img is reassigned by each using statement, and each block disposes the image it
            // loaded before the next one is fetched.
            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE FIRST ENABLED"))
            {
                if (img != null)
                {
                    // Dictionary.Add throws on a repeated key; each key is added once, and only
                    // during construction.
                    _toolBarIconList.Add("FIRSTENABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE PREV ENABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("PREVENABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE NEXT ENABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("NEXTENABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE LAST ENABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("LASTENABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE FIRST DISABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("FIRSTDISABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE PREV DISABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("PREVDISABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE NEXT DISABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("NEXTDISABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT PRE LAST DISABLED"))
            {
                if (img != null)
                {
                    _toolBarIconList.Add("LASTDISABLED", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            // Forces a garbage collection once all eight toolbar images have been converted and
            // their sources disposed.
            GC.Collect();
        }

        private void PrepareDemandIconList(string sOption)
        {
            // ToUpper makes the match case-insensitive, so creditcardinfo and CreditCardInfo both
            // load the card icons; any other value leaves the demand list empty and DemandIconList
            // null.
            switch (sOption.ToUpper())
            {
                case "CREDITCARDINFO":
                    PrepareListForCreditCardIcons();
                    break;

                default:
                    break;
            }
        }

        private void PrepareListForCreditCardIcons()
        {
            Image img = null;
            // Card images come from LoadImageBitmap with a BitmapType value, not from the name
            // lookup used for the toolbar icons.
            using (img = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.AMEX))
            {
                if (img != null)
                {
                    _demandIconList.Add("AMEX", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.Discover))
            {
                if (img != null)
                {
                    _demandIconList.Add("DISCOVER", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.MasterCard))
            {
                if (img != null)
                {
                    _demandIconList.Add("MASTERCARD", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }

            using (img = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.VISA))
            {
                if (img != null)
                {
                    _demandIconList.Add("VISA", Utilities.GetBitmapImage(Utilities.TransparentImage(img, false)));
                }
            }
        }
    }
}
