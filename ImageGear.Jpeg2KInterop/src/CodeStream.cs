using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// A thin wrapper around the native kdu_codestream which is used to decode
    /// or encode an image.
    /// How to use:
    /// 1) Construct class with either the source for decoding or 
    /// the SIZ parameters and target for encoding.
    /// 2) Call GetSizParams() method to get a C# reference to the SIZ parameters.
    /// 3) Set MaxBytes to specify the # of bytes used for output.
    /// 4) Optionally call ApplyInputRestrictions to restrict decoding.
    /// 5) Call OpenTile with the coords of each tile to
    /// decode or encode and call the various process functions of the tile.
    /// 
    /// </summary>
    /*****************************************************************************/
    internal class CodeStream : NativeObjectBase
    {
        /////////////////////////////////////////////////////////////////////////////
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduCodeStream")]
        static private extern IntPtr fnCreateKduCodeStream();
        /// <summary>
        /// Deletion frees the wrapper allocation; the codestream's internal state is released first
        /// by destroy in DeleteNativeObject.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduCodeStream")]
        static private extern void fnDeleteKduCodeStream(IntPtr pNativeObject);
        /// <summary>
        /// Component indices passed to these getters are forwarded unchecked.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_bit_depth@kdu_codestream@@QAEHH@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern int fnKakaduCodeStreamGetBitDepth(IntPtr pNativeObject, int Component);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_total_bytes@kdu_codestream@@QAE_JXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern Int64 fnKakaduCodeStreamGetTotalBytes(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_num_components@kdu_codestream@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern int fnKakaduCodeStreamGetNumComponents(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_dims@kdu_codestream@@QAEXHAAUkdu_dims@@@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamGetDims(IntPtr pNativeObject, int CompIdx, ref KduDims kduDims);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_persistent@kdu_codestream@@QAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamSetPersistent(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_fast@kdu_codestream@@QAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamSetFast(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_fussy@kdu_codestream@@QAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamSetFussy(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_resilient@kdu_codestream@@QAEX_N@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamSetResilient(IntPtr pNativeObject, [MarshalAs(UnmanagedType.I1)] bool expect_ubiquitous_sops);
        /// <summary>
        /// The last argument is a region pointer; the wrapper always passes IntPtr.Zero, so no
        /// spatial region is applied.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?apply_input_restrictions@kdu_codestream@@QAEXHHHHPAUkdu_dims@@@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamApplyInputRestrictions(IntPtr pNativeObject, int first_component, int max_components, int discard_levels, int max_quality_layers, IntPtr pKduDims);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_min_dwt_levels@kdu_codestream@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern int fnKakaduCodeStreamGetMinDwtLevels(IntPtr pNativeObject);
        /// <summary>
        /// The tile state is returned by value and only its pInterface field is wrapped into a
        /// Tile.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?open_tile@kdu_codestream@@QAE?AVkdu_tile@@Ukdu_coords@@@Z", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        private static extern KduState fnKakaduCodeStreamOpenTile(IntPtr pNativeObject, KduCoords TileIdx);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_valid_tiles@kdu_codestream@@QAEXAAUkdu_dims@@@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamGetValidTiles(IntPtr pNativeObject, ref KduDims p1);
        /// <summary>
        /// Creating from a source makes this a decoding codestream; the target overload makes it an
        /// encoding one. Only one is used per instance.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?create@kdu_codestream@@QAEXPAVkdu_compressed_source@@@Z", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnKakaduCodeStreamCreateSource(IntPtr pNativeObject, IntPtr Source);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?create@kdu_codestream@@QAEXPAVsiz_params@@PAVkdu_compressed_target@@@Z", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnKakaduCodeStreamCreateTarget(IntPtr pNativeObject, IntPtr SizParams, IntPtr Target);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?destroy@kdu_codestream@@QAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnKakaduCodeStreamDestroy(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_max_bytes@kdu_codestream@@QAEX_J@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamSetMaxBytes(IntPtr pNativeObject, Int64 max_bytes);
        /// <summary>
        /// The returned pointer refers to parameters owned by this codestream, not a separate
        /// allocation.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_siz@kdu_codestream@@QAEPAVsiz_params@@XZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern IntPtr fnKakaduCodeStreamAccessSiz(IntPtr pNativeObject);
        /// <summary>
        /// The last two arguments are the rate allocator and the trim flag; Flush always passes
        /// null and true.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?flush@kdu_codestream@@QAEXQA_JHPAG_N@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduCodeStreamFlush(
                IntPtr pNativeObject, 
                [MarshalAs(UnmanagedType.LPArray)]
                Int64[] layer_sizes,
                int num_layers, 
                IntPtr rate_allocator, 
                bool trim_to_rate);

        /////////////////////////////////////////////////////////////////////////////

        /*****************************************************************************/
        /// <summary>
        /// This constructor is to be used in decoding. 
        /// </summary>
        /// <param name="SourceStream">Stream which contains the JP2 file to be decoded.</param>
        /*****************************************************************************/
        public CodeStream(NativeResource SourceStream)
            : base()
        {
            // Both native steps share one try block, so if creation fails the create-source call
            // is skipped.
            try
            {
                // The native object must exist before create, since create is a member call on it.
                this.NativeObject = fnCreateKduCodeStream();
                // The source must stay alive as long as this codestream, because the codestream
                // reads from it during tile decoding.
                fnKakaduCodeStreamCreateSource(this.NativeObject, SourceStream.NativeObject);
            }
            catch (Exception exception)
            {
                // If the exception is not rethrown, the instance may hold a created but unattached
                // codestream.
                this.CheckException(exception);
           }
        }

        /*****************************************************************************/
        /// <summary>
        /// This constructor is to be use for encoding.
        /// </summary>
        /// <param name="SizParams">Siz parameter values to be used when encoding the JP2 file.</param>
        /// <param name="TargetStream">The stream to which the encoded file is written to.</param>
        /*****************************************************************************/
        public CodeStream(SizParams2 SizParams, NativeResource TargetStream)
            : base()
        {
            // Both native steps share one try block, so if creation fails the create-target call
            // is skipped.
            try
            {
                // The native object must exist before create, since create is a member call on it.
                this.NativeObject = fnCreateKduCodeStream();
                // Both the SIZ parameters and the target are referenced by pointer, so they must
                // outlive this codestream's encoding.
                fnKakaduCodeStreamCreateTarget(this.NativeObject, SizParams.NativeObject, TargetStream.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }


        /// <summary>
        /// Destroy releases the codestream's internal state; delete then frees the wrapper object.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            // Destroy failures are swallowed so that delete still runs.
            try
            {
                fnKakaduCodeStreamDestroy(this.NativeObject);
            }
            catch (Exception exception)
            {
            }
            finally
            {
                // Delete runs in finally, so the wrapper allocation is freed even when destroy
                // throws.
                fnDeleteKduCodeStream(this.NativeObject);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns the minimum number of DWT levels used to represent any of the 
        /// code-stream components.
        /// </summary>
        public int MinDwtLevels
        {
            get
            {
                // 0 is also returned on failure.
                int DwtLevel = 0;
                try
                {
                    DwtLevel = fnKakaduCodeStreamGetMinDwtLevels(this.NativeObject);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
                return DwtLevel;
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// This function simply returns the total number of code-stream components used 
        /// by the image.
        /// </summary>
        public int NumComponents
        {
            get
            {
                // 0 is also returned on failure, which looks like an image with no components.
                int nComponents = 0;
                try 
                {
                    nComponents = fnKakaduCodeStreamGetNumComponents(this.NativeObject);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
                return nComponents;
            }            
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::set_max_bytes function,
        /// which sets an upper bound on the number of encoded code-stream bytes which
        /// will be produced by the image compression algorithm.  This must be called
        /// before opening any tile.
        /// <seealso cref="TotalBytes"/>
        /// </summary>
        /*****************************************************************************/

        public Int64 MaxBytes
        {
            // Per the documentation above, this must be set before any tile is opened; a later
            // value may not apply.
            set
            {
                try
                {
                    // The value is passed through unchecked.
                    fnKakaduCodeStreamSetMaxBytes(this.NativeObject, value);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// This function returns the total number of bytes required to encode the
        /// entire image compressed dataset.
        /// </summary>
        public Int64 TotalBytes
        {
            get
            {
                // 0 is also returned on failure.
                Int64 length = 0;
                try
                {
                    length = fnKakaduCodeStreamGetTotalBytes(this.NativeObject);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);

                }
                return length;
            }            
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::apply_input_restrictions
        /// function. This function can be used to discard resolution levels (different
        /// from quality layers) and components.
        /// </summary>
        /// <param name="first_component">Index of the first component to decompress.</param>
        /// <param name="max_components">Number of components to decompress.</param>
        /// <param name="discard_levels">Number of resolution layers to discard.</param>
        /// <param name="max_quality_layers">If the skip layers parameter is non-zero, this argument may be set to limit the number of quality layers.</param>
        /*****************************************************************************/
        public void ApplyInputRestrictions(
            int first_component, 
            int max_components, 
            int discard_levels,
            int max_quality_layers)
        {
            // All four limits are forwarded unchecked to the native call.
            try
            {
                // This must run before tiles are opened for the restrictions to affect them.
                fnKakaduCodeStreamApplyInputRestrictions(
                    this.NativeObject,
                    first_component,
                    max_components,
                    discard_levels,
                    max_quality_layers,
                    IntPtr.Zero);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::open_tile function,
        /// which returns a Tile object which can then be manipulated to produce
        /// the image by calling either the decoder/encoder.
        /// </summary>
        /// <returns>
        /// The C# Tile object which references the opened native tile.
        /// </returns>
        /*****************************************************************************/
        public Tile OpenTile(KduCoords TileIdx)
        {
            // This stays null on failure; callers must check before using the tile.
            Tile tile = null;
            try
            {
                // TileIdx should lie within the range returned by the parameterless GetDims.
                tile = new Tile(fnKakaduCodeStreamOpenTile(this.NativeObject, TileIdx).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            
            return tile;
        }

        /*****************************************************************************/
        /// <summary>
        /// Configures the decompression mode of the code stream: fast, fussy
        /// or resilient.
        /// </summary>
        /// <param name="Mode">The mode to apply.</param>
        /*****************************************************************************/
        public void SetMode(ImGearJPEG2KModes Mode)
        {
            try
            {
                // Only the three listed modes make a native call; any other value leaves the
                // current mode unchanged.
                switch (Mode)
                {
                    case ImGearJPEG2KModes.FAST:
                        fnKakaduCodeStreamSetFast(this.NativeObject);
                        break;
                    case ImGearJPEG2KModes.FUSSY:
                        fnKakaduCodeStreamSetFussy(this.NativeObject);
                        break;
                    case ImGearJPEG2KModes.RESILIENT:
                        // The flag is passed as false, the native default.
                        fnKakaduCodeStreamSetResilient(this.NativeObject, false);
                        break;
                }
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::get_bit_depth
        /// function that returns the bit-depth of a code-stream component.
        /// </summary>
        /// <param name="Component">The index of the component of interest.</param> 
        /// <returns>
        /// The bit-depth of the requested component or 0
        /// if the component has been disabled.
        /// </returns>
        /*****************************************************************************/
        public int GetBitDepth(int Component)
        {
            // 0 is also returned on failure, matching the value for a disabled component.
            int nBitDepth = 0;
            try
            {
                nBitDepth = fnKakaduCodeStreamGetBitDepth(this.NativeObject, Component);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            
            return nBitDepth;
        }

        /*****************************************************************************/
        /// <summary>
        /// This is a wrapper around the kdu_codestream::get_dims function,
        /// which provides access to the coordinates and dimensions of the
        /// image component whose index is supplied.
        /// </summary>
        /// <param name="Component">Component for which dims are to be obtained.</param>
        /// <returns><see cref="KduDims"/></returns>
        /*****************************************************************************/
        public KduDims GetDims(int Component)
        {
            // A default KduDims is returned if the native call fails.
            KduDims kduDims = new KduDims();
            try 
            {
                fnKakaduCodeStreamGetDims(this.NativeObject, Component, ref kduDims);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return kduDims;
        }

        /*****************************************************************************/
        /// <summary>
        /// A wrapper around the kdu_codestream::get_valid_tiles function,
        /// which identifies the tiles existing in the current tile partition.
        /// </summary>
        /// <returns>The range of valid tile indices.</returns>
        /*****************************************************************************/
        public KduDims GetDims()
        {
            // Despite its name, this overload returns the valid tile index range rather than
            // component dimensions.
            KduDims kduDims = new KduDims();
            try
            {
                fnKakaduCodeStreamGetValidTiles(this.NativeObject, ref kduDims);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return kduDims;
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::set_persistent
        /// function, which instructs the machinery inside the code-stream
        /// object to retain the state information needed to reopen tiles
        /// with <see cref="CodeStream.OpenTile"/> after they have been closed.
        /// </summary>
        /*****************************************************************************/
        public void SetPersistent()
        {
            try
            {
                // This is needed before any tile is closed and later reopened with OpenTile.
                fnKakaduCodeStreamSetPersistent(this.NativeObject);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::access_siz
        /// function which provides direct access to the 
        /// codestream's SIZ marker segment parameters.
        /// </summary>
        /// <returns>
        /// C# SizParams2 object reference is returned.
        /// </returns>
        /*****************************************************************************/
        public SizParams2 GetSizParams()
        {
            // This stays null on failure.
            SizParams2 sizParams = null;
            try
            {
                // The SizParams2 wraps a pointer owned by this codestream, so it must not be used
                // after the codestream is deleted.
                sizParams = new SizParams2(fnKakaduCodeStreamAccessSiz(this.NativeObject));
            }
            catch (Exception exception)
            {
                this.CheckException(exception);

            }
            return sizParams;
        }

        /*****************************************************************************/
        /// <summary>
        /// A C# class wrapper around the Kakadu kdu_codestream::flush function which
        /// is only relevant when used for compression.  The code stream is always
        /// trimmed to the requested rate.
        /// </summary>
        /// <param name="layer_sizes">
        /// Array of quality layer rates, measured in bytes and
        /// arranged in increasing order.
        /// </param>
        /// <param name="num_layers">The number of elements in the layer_sizes parameter array.</param>
        /*****************************************************************************/
        public void Flush(
            Int64[] layer_sizes, 
            int num_layers)
        {
            // layer_sizes must hold at least num_layers entries, because the count is passed
            // separately from the array.
            try
            {
                // A null rate allocator is passed, and trim_to_rate is always true.
                fnKakaduCodeStreamFlush(
                    this.NativeObject, 
                    layer_sizes, 
                    num_layers,
                    IntPtr.Zero,
                    true);
                   
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }
    }
}
