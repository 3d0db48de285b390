/*
 * Signature for fetching one DIB raster by its number, together with conversion results.
 */
using ImageGear.Core;

namespace Codecs;

internal delegate ImGearArrayRef RasterFetcher(ImGearDIB dib, int rastNum, ConversionResult convInfo);
