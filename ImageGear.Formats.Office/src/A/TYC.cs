/*
 * Registers two WPF dependency properties on TYC: A, a uint that defaults to 0u, and B, a
 * FontCapitals that defaults to Normal.
 */
using System.Windows;

namespace A
{
    internal class TYC : System.Windows.DependencyObject
    {
        /// <summary>
        /// The default is boxed as 0u because WPF requires the default value's type to match the
        /// registered type exactly. A plain int 0 would fail registration.
        /// </summary>
        public static readonly System.Windows.DependencyProperty A = System.Windows.DependencyProperty.Register(JZC.B(6676), typeof(uint), typeof(TYC), new System.Windows.PropertyMetadata((object)0u));
        public static readonly System.Windows.DependencyProperty B = System.Windows.DependencyProperty.Register(JZC.B(6691), typeof(System.Windows.FontCapitals), typeof(TYC), new System.Windows.PropertyMetadata((object)System.Windows.FontCapitals.Normal));
    }
}
