using System.Runtime.CompilerServices;

// Part 213's CGM reader decodes CCITT raster tiles with the CCITT decoder here (its Cgm.FaxDecoder).
[assembly: InternalsVisibleTo("ImageGear.Vector")]
