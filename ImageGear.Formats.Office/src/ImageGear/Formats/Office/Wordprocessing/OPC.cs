/*
 * Registers two WPF dependency properties owned by OPC, named from JZC.B: a UInt32 defaulting to 0
 * and a FontCapitals defaulting to Normal.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
    #region Using Directives

    using System;
    using System.Windows;
    using System.Windows.Media.TextFormatting;

    #endregion // Using Directives.

    internal class OPC : DependencyObject
    {
        #region Public Fields

        /// <summary>
        /// The default is cast to UInt32 because WPF rejects metadata whose default value type
        /// differs from the property type.
        /// </summary>
        public static readonly DependencyProperty A = DependencyProperty.Register(JZC.B(6676), typeof(UInt32), typeof(OPC), new PropertyMetadata((UInt32)0U));
        public static readonly DependencyProperty B = DependencyProperty.Register(JZC.B(6691), typeof(FontCapitals), typeof(OPC), new PropertyMetadata(FontCapitals.Normal));

        #endregion // Public Fields.

    } // class OPC : DependencyObject.

} // namespace ImageGear.Formats.Office.Wordprocessing.
