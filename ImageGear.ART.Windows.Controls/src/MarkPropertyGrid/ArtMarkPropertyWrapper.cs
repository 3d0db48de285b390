/*
 * Serves as the base for objects that show one annotation mark's settings in a property grid.
 * Subclasses wrap a mark, read and write its values through properties, and call OnPropertyChanged
 * after each write so bound views refresh. It also converts colors between the WPF type and the
 * ImageGear quad. The bordered subclasses fill the shared border field in their constructors.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal abstract class ArtMarkPropertyWrapper : INotifyPropertyChanged
    {
        protected ImGearARTBorder border;

        public string GetName()
        {
            return MarkTypeName;
        }

        [Browsable(false)]
        protected string MarkTypeName { get; set; }

        protected static WPFColor ToWPFColor(IImGearRGBQuad quad)
        {
            // Alpha is fixed at 255, so the grid always gets an opaque color; the mark's
            // translucency is shown separately as Opacity.
            return WPFColor.FromArgb(255, quad.Red, quad.Green, quad.Blue);
        }

        protected static ImGearRGBQuad ToImGearColor(WPFColor color)
        {
            // The WPF alpha is dropped, so only red, green and blue reach the mark.
            return new ImGearRGBQuad(color.R, color.G, color.B);
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged()
        {
            // The delegate is copied to a local first, so a handler removed between the check and
            // the call cannot cause a null invocation.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                // An empty property name tells WPF bindings that every property of this object may
                // have changed.
                handler(this, new PropertyChangedEventArgs(""));
            }
        }

        protected void OnPropertyChanged(string name)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(name));
            }
        }

        #region Nested type: ReadableImGearARTPinAlignment

        internal enum ReadableImGearARTPinAlignment
        {
            LEFT_TOP = 0,
            LEFT_BOTTOM = 1,
            RIGHT_TOP = 2,
            RIGHT_BOTTOM = 3
        }

        #endregion
    }
}
