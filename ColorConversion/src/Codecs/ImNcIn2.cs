/*
 * Signature for fetching Count pixels of a DIB raster, starting at xStart.
 */
using ImageGear.Core;

namespace Codecs;

internal delegate ImGearArrayRef RasterRangeFetcher(ImGearDIB dib, int rastNum, int xStart, int Count, ConversionResult convInfo);
