/*
 * Constructs page data with empty screen and image descriptors and two empty extension lists,
 * which CreatePageData fills from page metadata.
 */
using System.Collections;

namespace App.Core
{
    partial class GifCodec
    {
        private partial class GifPageData
        {
            public GifPageData()
            {
                ScreenDescriptor = new GIF_SCREEN_DESC();
                ImageDescriptor = new GIF_IMAGE_DESC();
                Extensions = new ArrayList();
                RasterExtensions = new ArrayList();
            }
        }
    }
}
