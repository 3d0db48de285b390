using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// This class is a thin wrapper around the native Kakadu class kdu_subband,
    /// used to access the code blocks of a subband.
    /// </summary>
    /*****************************************************************************/
    internal class Subband : NativeObjectBase
    {
        /////////////////////////////////////////////////////////////////////////////
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduSubband")]
        static private extern IntPtr fnCreateKduSubband(IntPtr State);
        /// <summary>
        /// Each Subband owns a native handle built from the state pointer returned by the owning
        /// Resolution.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduSubband")]
        static private extern void fnDeleteKduSubband(IntPtr pNativeObject);
        /// <summary>
        /// The native function writes the range of block indices into the struct passed by
        /// reference.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_valid_blocks@kdu_subband@@QAEXAAUkdu_dims@@@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduSubbandGetValidBlocks(IntPtr pNativeObject, ref KduDims kduDims);
        /// <summary>
        /// The block pointer returned here belongs to the subband and must be handed back through
        /// CloseBlock.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?open_block@kdu_subband@@QAEPAUkdu_block@@Ukdu_coords@@PAH@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern IntPtr fnKakaduSubbandOpenBlock(IntPtr pNativeObject, KduCoords BlockIdx, IntPtr pReturnIdx);
        /// <summary>
        /// The same block pointer obtained from OpenBlock must be passed back here.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?close_block@kdu_subband@@QAEXPAUkdu_block@@@Z", CallingConvention = CallingConvention.ThisCall)]
        private static extern void fnKakaduSubbandCloseBlock(IntPtr pNativeObject, IntPtr pBlock);
        /////////////////////////////////////////////////////////////////////////////

        /*****************************************************************************/
        /// <summary>
        /// The main constructor for this class.  It usually does not need to be
        /// called directly; instances are obtained from <see cref="Resolution.GetSubband"/>.
        /// </summary>
        /// <param name="State">Pointer to the state of the subband.</param>
        /*****************************************************************************/
        public Subband(IntPtr State)
            : base()
        {
            // The state pointer comes from Resolution.GetSubband and is valid only while the tile
            // is open.
            try
            {
                this.NativeObject = fnCreateKduSubband(State);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Delete failures are passed to ProcessException and may surface during disposal.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            try
            {
                fnDeleteKduSubband(this.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Identifies the range of valid code-block indices for this subband.
        /// </summary>
        /// <returns><see cref="KduDims"/></returns>
        /*****************************************************************************/
        public KduDims GetValidBlocks()
        {
            // On failure a default KduDims comes back, which looks like an empty block range.
            KduDims kduDims = new KduDims();
            try
            {
                fnKakaduSubbandGetValidBlocks(this.NativeObject, ref kduDims);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return kduDims;
        }

        /*****************************************************************************/
        /// <summary>
        /// Opens the code block with the given index.
        /// </summary>
        /// <param name="BlockIdx">Index of the code block.</param>
        /// <returns>C# CodeBlock object reference.</returns>
        /*****************************************************************************/
        public CodeBlock OpenBlock(KduCoords BlockIdx)
        {
            // The CodeBlock is created before the native call, so on failure a non-null block with
            // an unset NativeObject is returned.
            CodeBlock block = new CodeBlock();
            try
            {
                // The third argument is IntPtr.Zero, so no return index is requested from the
                // native open.
                block.NativeObject = fnKakaduSubbandOpenBlock(this.NativeObject, BlockIdx, IntPtr.Zero);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return block;
        }

        /*****************************************************************************/
        /// <summary>
        /// Closes a code block previously opened with <see cref="OpenBlock"/>.
        /// </summary>
        /// <param name="Block">The code block to close.</param>
        /*****************************************************************************/
        public void CloseBlock(CodeBlock Block)
        {
            try
            {
                // The block must have come from OpenBlock on this same subband.
                fnKakaduSubbandCloseBlock(this.NativeObject, Block.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }
    }
}
