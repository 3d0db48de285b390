using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;
namespace ColorConversion{internal class InterpolationCheck{private InterpolationCheck(){}public static
 bool CanInterpolate(ImGearDIB dib,int width,int height,ImGearInterpolationOptions
 options){if(options==null){return true;}switch(options.yy){case
 ImGearInterpolations.NONE:return true;case ImGearInterpolations
 .AVERAGE:return dib.Palette==null||PaletteHelper.IsGrayscaleAscending(dib.Palette)||PaletteHelper
 .IsGrayscaleDescending(dib.Palette);case ImGearInterpolations.BILINEAR:return dib.Palette==null||PaletteHelper.IsGrayscaleAscending(dib.Palette)||PaletteHelper.IsGrayscaleDescending(dib.Palette);case ImGearInterpolations.BICUBIC:return dib.Palette==null||PaletteHelper
 .IsGrayscaleAscending(dib.Palette)||PaletteHelper.IsGrayscaleDescending(dib.Palette);case ImGearInterpolations.NEAREST_NEIGHBOR:return true;default:return false;}}}}
