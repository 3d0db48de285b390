/*
 * Computes display colors for highlight marks. ResolveHighlightColor turns both RGB quads into
 * opaque Colors, then uses a channel-wise AND when add is set, an alpha blend over the background
 * when opacity is below 255, or the plain foreground otherwise.
 */
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.Formats;

namespace App.Annotations {
  internal class ColorMath {
    public static Color BlendOver(Color foreground, Color background) {
      uint alpha = foreground.A;
      uint red = foreground.R;
      uint green = foreground.G;
      uint blue = foreground.B;
      // Weighted sum stays within uint range (at most 255*255). Example: alpha 128, foreground
      // 255, background 0 gives 32640, which divides to 128.
      red = ((red * alpha) + (background.R * (255U - alpha)));
      green = ((green * alpha) + (background.G * (255U - alpha)));
      blue = ((blue * alpha) + (background.B * (255U - alpha)));
      return Color.FromArgb(255, ((byte)(red / 255U)), ((byte)(green / 255U)), ((byte)(blue / 255U)));
    }
    public static Color Multiply(Color first, Color second) {
      // Bitwise AND per channel, e.g. 200 & 100 = 64.
      return Color.FromArgb(255, first.R & second.R, first.G & second.G, first.B & second.B);
    }
    public static Color ResolveHighlightColor(bool add, int opacity, IImGearRGBQuad color, IImGearRGBQuad quad) {
      Color background = Color.FromArgb(quad.Red, quad.Green, quad.Blue);
      Color foreground = Color.FromArgb(color.Red, color.Green, color.Blue);
      Color result;
      if (add) {
        result = ColorMath.Multiply(foreground, background);
      } else if (opacity < 255) {
        // Color.FromArgb throws if opacity is negative.
        foreground = Color.FromArgb(opacity, foreground);
        result = ColorMath.BlendOver(foreground, background);
      } else {
        result = foreground;
      }
      return result;
    }
  }
}
